' Runs an at-bias resistance test on bar interface hardware. It keeps the bias settings and saves
' one row of them per Setup in an OLE DB table. RunTest saves the ADC, gain and mux settings, then
' calls one of three DoRunTest routines chosen by test type. Each routine applies the bias, waits
' the soak time, measures, and records resistance, voltage, current and power. An mV or mW target
' is reached step by step in SetBiasmV or setbiasmW, which take set/get delegates so one loop can
' drive an aux DAC, the DC channel or the read bias. BarPtr and HDWPTR are assigned only inside
' RunTest, and the bias helpers read through them.
Imports Quasi97
Imports Quasi97.QSTGlobal
Imports Quasi97.clsQSTTestNET
Imports PreampBaseNET

Public Class clsAtBias : Inherits clsQSTTestNET
    ''' <summary>
    ''' Table holding one row of parameters per Setup number; StoreParameters, RestoreParameters,
    ''' RemoveRecord and CheckRecords all address it by this name.
    ''' </summary>
    Private myTable As String = "2xBarG3_atBias"
    ''' <summary>
    ''' Prefix passed to ExceptionHandler so reported errors name this test.
    ''' </summary>
    Private Const ErrModID As String = "atBias: "
    ''' <summary>
    ''' The r-names and the exr-names share the values 0 through 3, so a stored index means the same
    ''' slot either way; BiasRanges supplies the label for the installed hardware and NewBiasRange
    ''' turns the index into a range mode.
    ''' </summary>
    Public Enum eBiasranges As Byte
        r50 = 0
        r20
        r5
        r2
        exr100 = 0
        exr40
        exr10
        exr4
    End Enum
    ''' <summary>
    ''' Order matches the TestTypes label array built in New, so a value doubles as an index into
    ''' it; RunTest sends reader14/reader16, channel, and the aux/ELG values to three different
    ''' routines.
    ''' </summary>
    Public Enum eTestTypes As Byte
        reader14 = 0
        reader16
        aux
        elga
        elgb
        elgc
        elgd
        channel
    End Enum
    ''' <summary>
    ''' Stored as a number in the BiasUnit column; strBiasUnits has labels for mA, mV and mW by
    ''' index.
    ''' </summary>
    Public Enum eBiasUnits As Byte
        mA = 0
        mV
        mW
        VI
    End Enum
    ''' <summary>
    ''' Display arrays indexed by stored numeric values; the lookup functions below turn a parameter
    ''' value into one of these strings.
    ''' </summary>
    Public TestTypes() As String
    Public BiasRanges() As String
    Public measGains() As String
    Public strBiasUnits() As String
    ''' <summary>
    ''' Set at the start of RunTest and cleared in its Finally; SetAuxBias, SetrdBias, GetrdBias and
    ''' the iterative bias loops read through these, so they work only while a test runs.
    ''' </summary>
    Private BarPtr As cls2xBarG3
    Private HDWPTR As QST2001Plus
    ''' <summary>
    ''' The same instance is registered in New and used as the key in every AddResult2 call, so a
    ''' name changed here changes that result everywhere.
    ''' </summary>
    Private nvResObj As New NVRes

    Public Class NVRes
        Public Res As String
        Public Volt As String
        Public Curr As String
        Public Pwr As String


        ''' <summary>
        ''' Units in the labels match how the DoRunTest routines compute each value: ohms, mV, mA
        ''' and mW.
        ''' </summary>
        Public Sub New()
            Res = "Resistance (Ohm)"
            Volt = "Voltage (mV)"
            Curr = "Current (mA)"
            Pwr = "Power (mW)"
        End Sub
    End Class

    ''' <summary>
    ''' Result for the paired channel when both channels are captured; in dual-channel mode RunTest
    ''' publishes the one left here by the previous run instead of measuring.
    ''' </summary>
    Private ch2Result As ResultNet
    ''' <summary>
    ''' Connection set by SetDBase; StoreParameters and RestoreParameters open it themselves and
    ''' close it in their Finally blocks.
    ''' </summary>
    Private Dbptr As OleDb.OleDbConnection

    ' Public Properties
    Private mvarTestType As eTestTypes = eTestTypes.aux
    ''' <summary>
    ''' Index 0 through 3 into BiasRanges; for reader14 the setter keeps only 0 or 1.
    ''' </summary>
    Private mvarBiasRange As eBiasranges = eBiasranges.r50
    ''' <summary>
    ''' Target in the unit chosen by BiasUnits; the setter checks it against limits that depend on
    ''' test type, unit, range and MeasureGain, so those should be set first.
    ''' </summary>
    Private mvarBias As Single = 1
    ''' <summary>
    ''' Starting current handed to the iterative mV/mW loops before any measurement exists.
    ''' </summary>
    Private mvarSeedBias As Single = 0.1
    ''' <summary>
    ''' Index 0 through 4 into measGains and MaxVoltage; the DoRunTest routines map it to
    ''' ResistanceGainSelect.
    ''' </summary>
    Private mvarMeasureGain As Short = 2
    Private mvarAverages As Short = 1
    ''' <summary>
    ''' Semicolon-separated percentages that ParseBiasSteps turns into step factors for the
    ''' iterative loops.
    ''' </summary>
    Private mvarBiasSteps As String = ""
    ''' <summary>
    ''' Wait in ms after each applied step in the iterative loops.
    ''' </summary>
    Private mvarStepDelayms As Single = 0
    ''' <summary>
    ''' Wait in ms after the bias is set and before each measurement.
    ''' </summary>
    Private mvarSoakTimems As Single = 0
    ''' <summary>
    ''' Changing the unit does not recheck the Bias already stored.
    ''' </summary>
    Public Property BiasUnits As eBiasUnits = eBiasUnits.mA
    ''' <summary>
    ''' Passed to ProperMuxAddr to choose the 2-point instead of the 4-point mux setting.
    ''' </summary>
    Public Property Use2PT As Boolean = False
    ''' <summary>
    ''' When True, the DoRunTest routines leave the test bias and switch settings in place instead
    ''' of restoring the saved ones in their Finally blocks.
    ''' </summary>
    Public Property KeepBiasAfterTest As Boolean = False
    Public Overrides ReadOnly Property TestID As String
        Get
            Return SharedTestID
        End Get
    End Property
    ''' <summary>
    ''' True when QST hardware is present but the bar parameters report no bar hardware.
    ''' </summary>
    Public Overrides ReadOnly Property TestNotAvailable As Boolean
        Get
            Return Main.QST.QSTHardware.Present And Not Main.QST.Barx2G3Parameters.Present
        End Get
    End Property

    ''' <summary>
    ''' Shared so other code can name the test without an instance; TestID returns this value.
    ''' </summary>
    Public Shared SharedTestID As String = "atBias Test"

    Public Property SeedBias() As Single
        Get
            SeedBias = mvarSeedBias
        End Get
        Set(ByVal Value As Single)
            ' The accepted range follows the test type: ±20 for reader14, and ± the dacxr1 maximum
            ' for the current range for reader16, aux and ELG types. Channel has no case, so a
            ' seed set while the type is channel is not stored. The limit reads mvarTestType and
            ' mvarBiasRange, so set those first.
            Select Case mvarTestType
                Case eTestTypes.reader14
                    If ValidateItem(Value, -20, 20) Then mvarSeedBias = Value
                Case eTestTypes.reader16, eTestTypes.aux, eTestTypes.elga, eTestTypes.elgb, eTestTypes.elgc, eTestTypes.elgd
                    If ValidateItem(Value, -Main.QST.Barx2G3Parameters.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.dacxr1, NewBiasRange(mvarBiasRange)), Main.QST.Barx2G3Parameters.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.dacxr1, NewBiasRange(mvarBiasRange))) Then mvarSeedBias = Value
            End Select
        End Set
    End Property

    Public Property SoakTime() As Single
        Get
            SoakTime = mvarSoakTimems
        End Get
        Set(ByVal Value As Single)
            ' Negative input is stored as its magnitude, so -5 becomes 5 ms.
            mvarSoakTimems = Math.Abs(Value)
        End Set
    End Property


    Public Property StepDelay() As Single
        Get
            StepDelay = mvarStepDelayms
        End Get
        Set(ByVal Value As Single)
            ' Negative input is stored as its magnitude, as with SoakTime.
            mvarStepDelayms = Math.Abs(Value)
        End Set
    End Property


    Public Property BiasSteps() As String
        Get
            BiasSteps = mvarBiasSteps
        End Get
        Set(ByVal Value As String)
            mvarBiasSteps = Value
        End Set
    End Property


    Public Property TestType() As eTestTypes
        Get
            TestType = mvarTestType
        End Get
        Set(ByVal Value As eTestTypes)
            mvarTestType = Value
            ' Channel tests declare that they need the iResChannel interface; every other type
            ' clears the requirement, so switching away from channel drops it.
            If Value = eTestTypes.channel Then RequiredChannelInterface = New String() {"iResChannel"} Else RequiredChannelInterface = New String() {}
        End Set
    End Property

    Public Property BiasRange() As Byte
        Get
            BiasRange = mvarBiasRange
        End Get
        Set(ByVal Value As Byte)
            ' For reader14 the index wraps to 0 or 1, so 3 becomes 1; other types accept 0 through
            ' 3 and ignore anything else, keeping the old index.
            Select Case mvarTestType
                Case eTestTypes.reader14
                    mvarBiasRange = Value Mod 2
                Case Else
                    If Value >= 0 And Value <= 3 Then mvarBiasRange = Value
            End Select
        End Set
    End Property

    Public Property Bias() As Single
        Get
            Bias = mvarBias
        End Get
        Set(ByVal Value As Single)
            Select Case mvarTestType
                ' For reader14, mA is limited to ±20 and mV to 1 up to MaxVoltage. Any other unit
                ' is limited to ±MaxVoltage × 0.02, so with MeasureGain 2 (MaxVoltage 1000) the
                ' bound is ±20.
                Case eTestTypes.reader14
                    If BiasUnits = eBiasUnits.mA Then
                        If ValidateItem(Value, -20, 20) Then mvarBias = Value
                    Else
                        If BiasUnits = eBiasUnits.mV Then
                            If ValidateItem(Value, 1, MaxVoltage) Then mvarBias = Value
                        Else
                            Dim lim As Single = 1000 * (MaxVoltage() / 1000.0) * CSng(20 / 1000)
                            If ValidateItem(Value, -lim, lim) Then mvarBias = Value
                        End If
                    End If

                ' For reader16, aux and ELG types, current limits come from the DAC maximum for
                ' the current range: dacxr1 for aux, dacxr2 otherwise.
                Case eTestTypes.reader16, eTestTypes.aux, eTestTypes.elga, eTestTypes.elgb, eTestTypes.elgc, eTestTypes.elgd
                    If BiasUnits = eBiasUnits.mA Then
                        Dim lim As Single
                        If TestType = eTestTypes.aux Then
                            lim = Main.QST.Barx2G3Parameters.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.dacxr1, NewBiasRange(mvarBiasRange))
                        Else
                            lim = Main.QST.Barx2G3Parameters.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.dacxr2, NewBiasRange(mvarBiasRange))
                        End If
                        If ValidateItem(Value, -lim, lim) Then mvarBias = Value
                    Else
                        ' mV accepts 0.1 to MaxVoltage when positive and -MaxVoltage to -0.1
                        ' otherwise, so zero is checked against the negative range.
                        If BiasUnits = eBiasUnits.mV Then
                            If Value > 0 Then
                                If ValidateItem(Value, 0.1F, MaxVoltage) Then mvarBias = Value
                            Else
                                If ValidateItem(Value, -MaxVoltage, -0.1F) Then mvarBias = Value
                            End If
                        Else
                            ' The mW bound is MaxVoltage in volts times the DAC maximum: 1000 mV
                            ' with a maximum of 20 gives ±20. VI has no branch for these types and
                            ' channel has no case at all, so the value is not stored for them.
                            If BiasUnits = eBiasUnits.mW Then
                                Dim biaslsbSpace As Double
                                If TestType = eTestTypes.aux Then
                                    biaslsbSpace = Main.QST.Barx2G3Parameters.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.dacxr1, NewBiasRange(mvarBiasRange))
                                Else
                                    biaslsbSpace = Main.QST.Barx2G3Parameters.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.dacxr2, NewBiasRange(mvarBiasRange))
                                End If
                                Dim lim As Single = MaxVoltage() / 1000.0 * biaslsbSpace
                                If ValidateItem(Value, -lim, lim) Then mvarBias = Value
                            End If
                        End If
                    End If
            End Select
        End Set
    End Property

    Public Property Averages() As Short
        Get
            Averages = mvarAverages
        End Get
        Set(ByVal Value As Short)
            ' Only a count that ValidateItem accepts within 10 to 255 replaces the stored one;
            ' RestoreParameters also sets through this property.
            If ValidateItem(Value, 10, 255, "Averages") Then
                mvarAverages = Value
            End If
        End Set
    End Property


    Public Property MeasureGain() As Byte
        Get
            MeasureGain = mvarMeasureGain
        End Get
        Set(ByVal Value As Byte)
            ' Widened to Short for ValidateItem; 0 through 4 matches the measGains and MaxVoltage
            ' indexes.
            Dim v As Short = Value
            If ValidateItem(v, 0, 4) Then mvarMeasureGain = v
        End Set
    End Property


    Public Overrides Sub StoreParameters()
        ' Nothing is written without a setup number or a connection.
        If Setup = 0 Or Dbptr Is Nothing Then Exit Sub
        Dim Temptable As New DataTable
        Dim Tempadapter As New _
        OleDb.OleDbDataAdapter("SELECT * FROM " & myTable & " WHERE Setup=" & Setup, Dbptr)

        ' The builder derives the UPDATE from the SELECT; brackets quote the column names.
        Dim tBLDR As New OleDb.OleDbCommandBuilder(Tempadapter)
        tBLDR.QuotePrefix = "["
        tBLDR.QuoteSuffix = "]"
        ' An error opening the connection or building the update is only shown, and the fill below
        ' still runs.
        Try
            Dbptr.Open()
            Tempadapter.UpdateCommand = tBLDR.GetUpdateCommand()
        Catch ex As Exception
            MyMesgBox(ex.Message)
        End Try
        Try
            ' A setup with no row gets a new one, which Update then inserts; otherwise the
            ' existing first row is overwritten.
            If Tempadapter.Fill(Temptable) = 0 Then
                Temptable.Rows.Add()
            End If

            Temptable.Rows(0).Item("Setup") = Setup
            Temptable.Rows(0).Item("TestType") = mvarTestType
            Temptable.Rows(0).Item("BiasRange") = mvarBiasRange
            Temptable.Rows(0).Item("BiasUnit") = BiasUnits
            ' Bias, Averages and MeasureGain are read through their properties and the rest
            ' straight from fields; every column is written each time.
            Temptable.Rows(0).Item("Bias") = Bias
            Temptable.Rows(0).Item("SeedBias") = mvarSeedBias
            Temptable.Rows(0).Item("BiasSteps") = mvarBiasSteps
            Temptable.Rows(0).Item("Averages") = Averages
            Temptable.Rows(0).Item("MeasureGain") = MeasureGain
            Temptable.Rows(0).Item("Use2Pt") = Use2PT
            Temptable.Rows(0).Item("KeepBiasAfterTest") = KeepBiasAfterTest
            Temptable.Rows(0).Item("StepDelay") = mvarStepDelayms
            Temptable.Rows(0).Item("SoakTime") = mvarSoakTimems
            Tempadapter.Update(Temptable)
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        Finally
            ' Fill leaves an already open connection open, so the one opened above has to be
            ' closed here.
            If Not Dbptr.State = ConnectionState.Closed Then
                Dbptr.Close()
            End If
        End Try

    End Sub

    Public Overrides Sub RestoreParameters()
        If Setup = 0 Then Exit Sub
        Try
            If Dbptr Is Nothing Then Exit Sub
            Dim CurRecord As OleDb.OleDbDataReader
            Dim TempCommand As OleDb.OleDbCommand
            Dim InsertData As OleDb.OleDbCommand
            Dim ForceStore As Boolean
            Dbptr.Open()
            TempCommand = _
                New OleDb.OleDbCommand("SELECT * FROM " & myTable & " WHERE Setup=" & Setup, Dbptr)
            TempCommand.ExecuteScalar()
            CurRecord = TempCommand.ExecuteReader
            ' When the setup has no row, a row holding only Setup is inserted and read back, and
            ' ForceStore marks that the current values must then be written into it.
            If Not CurRecord.Read Then
                CurRecord.Close()
                InsertData = _
                   New OleDb.OleDbCommand("INSERT INTO " & myTable & " (Setup) VALUES (" & Setup & ")", Dbptr)
                InsertData.ExecuteNonQuery()
                TempCommand.ExecuteNonQuery()
                CurRecord = TempCommand.ExecuteReader
                CurRecord.Read()
                ForceStore = True
            End If
            If Not CurRecord Is Nothing Then
                ' Most values go straight into fields, skipping the setters' range checks;
                ' Averages goes through its property, so a stored count outside 10 to 255 leaves
                ' the old one.
                mvarTestType = CurRecord("TestType")
                mvarMeasureGain = CurRecord("MeasureGain")
                mvarBiasRange = CurRecord("BiasRange")
                mvarBias = CurRecord("Bias")
                Averages = CurRecord("Averages")
                Use2PT = CurRecord("Use2PT")
                BiasUnits = CurRecord("BiasUnit")
                mvarSeedBias = CurRecord("SeedBias")
                mvarBiasSteps = CurRecord("BiasSteps")
                KeepBiasAfterTest = CurRecord("KeepBiasAfterTest")
                mvarStepDelayms = CurRecord("StepDelay")
                mvarSoakTimems = CurRecord("SoakTime")
                ' The reader and connection are closed first because StoreParameters opens the
                ' same connection itself, and opening an OleDbConnection that is already open
                ' throws.
                If ForceStore Then
                    CurRecord.Close()
                    Dbptr.Close()
                    StoreParameters()
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            If Dbptr IsNot Nothing AndAlso Not Dbptr.State = ConnectionState.Closed Then
                Dbptr.Close()
            End If
        End Try

    End Sub

    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
            ' Points Dbptr at the new database; later store and restore calls use it.
            GenericSetDBase(Dbptr, NewDBase)
        Catch ex As Exception
            ExceptionHandler("SetDBase", ex, ErrModID)
        End Try
    End Sub

    Public Overrides Sub RemoveRecord()
        Try
            ' Deletes this test's record for the current setup from myTable through the base-class
            ' helper.
            GenericRemoveRecord(Dbptr, myTable)
        Catch ex As Exception
            ExceptionHandler("RemoveRecord", ex, ErrModID)
        End Try
    End Sub

    Public Overrides Function CheckRecords(NewDBase As String) As List(Of Short)
        ' Returns the setup numbers the base-class helper finds in myTable of the given database.
        Return GenericCheckRecords(NewDBase, myTable)
    End Function

    Public Sub New()
        ' Label arrays must stay in the enum and index order the lookup functions use.
        TestTypes = {"Read Head (14-Bit)", "Read Head (16-Bit)", "Aux", "ELG A", "ELG B", "ELG C", "ELG D (G3B)", "Channel"}
        measGains = {"+/- 6500 mV", "+/- 3000 mV", "+/- 1000 mV", "+/- 300 mV", "+/- 100 mV"}
        strBiasUnits = {"mA", "mV", "mW"}
        Try
            ' Feature bit 16 on the bar parameters picks which four range labels are shown; the
            ' stored index stays 0 to 3 either way.
            If Main.QST.Barx2G3Parameters.CheckFeatureBit(16) Then
                BiasRanges = {"100mA", "40mA", "10mA", "4mA"}
            Else
                BiasRanges = {"50mA", "20mA", "5mA", "2mA"}
            End If
            ' Each entry binds a display name to a property of this instance by name; the
            ' AddressOf lookups turn stored indexes into labels, and RunTest adds this collection
            ' to each result.
            colParameters.Add(New clsTestParam("Test Type", "TestType", Me, GetType(Short), False, , , AddressOf TTypeLookup))
            colParameters.Add(New clsTestParam("Bias Range", "BiasRange", Me, GetType(Short), , , , AddressOf BRangeLookup))
            colParameters.Add(New clsTestParam("Bias", "Bias", Me, GetType(Single), True, True))
            colParameters.Add(New clsTestParam("Bias Unit", "BiasUnits", Me, GetType(eBiasUnits), False, , , AddressOf BUnitLookup))
            colParameters.Add(New clsTestParam("Seed Bias (mA)", "SeedBias", Me, GetType(Single)))
            colParameters.Add(New clsTestParam("Bias Steps", "BiasSteps", Me, GetType(String)))
            colParameters.Add(New clsTestParam("Averages", "Averages", Me, GetType(Short), True, True))
            colParameters.Add(New clsTestParam("Measure Gain", "MeasureGain", Me, GetType(Short), , , , AddressOf measGainLookup))
            colParameters.Add(New clsTestParam("Keep Bias After Test", "KeepBiasAfterTest", Me, GetType(Boolean)))
            colParameters.Add(New clsTestParam("Use 2pt Measure", "Use2PT", Me, GetType(Boolean)))
            colParameters.Add(New clsTestParam("Step Delay (ms)", "StepDelay", Me, GetType(Single), True, True))
            colParameters.Add(New clsTestParam("Soak Time (ms)", "SoakTime", Me, GetType(Single), True, True))
            ' Registers the four result names from nvResObj so their columns exist before any run.
            RegisterResults2(nvResObj)
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try
    End Sub

    Public Function BUnitLookup(v As Object) As String
        ' CInt(v) indexes the label array directly, so 0 gives mA.
        Return strBiasUnits(CInt(v))
    End Function

    Public Function BRangeLookup(v As Object) As String
        ' Reader14 shows 20mA whatever the stored index is.
        If TestType = eTestTypes.reader14 Then
            Return "20mA"
        End If
        Return BiasRanges(CInt(v))
    End Function

    ''' <summary>
    ''' Voltage ceiling in mV for the selected measure gain, used by the Bias limits and the
    ''' iterative loops; a gain outside 0 to 4 falls through the Select and returns 0.
    ''' </summary>
    Private Function MaxVoltage() As Single
        Select Case MeasureGain
            Case 0
                Return 5000
            Case 1
                Return 3000
            Case 2
                Return 1000
            Case 3
                Return 300
            Case 4
                Return 100
        End Select
    End Function

    Private Function TTypeLookup(ByVal v As Object) As String
        Return TestTypes(CInt(v))
    End Function

    Private Function measGainLookup(ByVal mgIDX As Object) As String
        Return measGains(CInt(mgIDX))
    End Function
    ''' <summary>
    ''' Picks the mux setting for the test type, 2-point or 4-point by for2pt. For reader types the
    ''' 2-point choice depends on whether the schematic revision from BarInterfEE field 1 compares
    ''' below "D" as a string, and the 4-point choice on SliderType. Channel and anything else give
    ''' 0.
    ''' </summary>
    Private Function ProperMuxAddr(Optional ByRef for2pt As Boolean = False) As Short
        Select Case TestType
            Case eTestTypes.aux
                If for2pt Then Return cls2xBarG3.MUXCOMBO.DFH2PT Else Return cls2xBarG3.MUXCOMBO.DFH4PT
            Case eTestTypes.elga
                If for2pt Then Return cls2xBarG3.MUXCOMBO.ELGA2PT Else Return cls2xBarG3.MUXCOMBO.ELGA4PT
            Case eTestTypes.elgb
                If for2pt Then Return cls2xBarG3.MUXCOMBO.ELGB2PT Else Return cls2xBarG3.MUXCOMBO.ELGb4PT
            Case eTestTypes.elgc
                If for2pt Then Return cls2xBarG3.MUXCOMBO.ELGC2PT Else Return cls2xBarG3.MUXCOMBO.ELGC4PT
            Case eTestTypes.elgd
                If for2pt Then Return cls2xBarG3.MUXCOMBO.ELGD2Pt Else Return cls2xBarG3.MUXCOMBO.ELGD4Pt
            Case eTestTypes.reader14, eTestTypes.reader16
                If for2pt Then
                    If GetSchRev(Main.QST.Barx2G3Parameters.BarInterfEE.EEGetField(1)) < "D" Then Return cls2xBarG3.MUXCOMBO.rd2pt Else Return 231
                Else
                    If QST.Barx2G3Parameters.SliderType = 1 Then Return cls2xBarG3.MUXCOMBO.rdup Else Return cls2xBarG3.MUXCOMBO.rddown
                End If
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Turns BiasSteps into fractions of the target: "25;50;75" gives 0.25, 0.5, 0.75, and 1 is
    ''' always appended so the list ends at the full target. Non-numeric entries are skipped, so an
    ''' empty string yields just {1}.
    ''' </summary>
    Private Function ParseBiasSteps() As Single()
        Dim steplist As New List(Of Single)
        Dim tempsteps() As String = Me.mvarBiasSteps.Split(";")
        Dim i As Integer
        For i = 0 To UBound(tempsteps)
            If IsNumeric(tempsteps(i)) Then steplist.Add(Single.Parse(tempsteps(i)) * 0.01)
        Next
        steplist.Add(1)
        Return steplist.ToArray
    End Function

    ''' <summary>
    ''' Measures an aux or ELG element through a bar DAC. It saves the DAC's pin, mode, enable,
    ''' read-mode flag and both biases of its DAC pair, then switches to the target pin and range at
    ''' zero bias. It sets the bias per unit, waits the soak time, reads, and records the four
    ''' results. The Finally restores the saved state unless KeepBiasAfterTest is set.
    ''' </summary>
    Private Sub DoRunTestELG(ByRef rslt As ResultNet, ByRef CurChan As Short)
        Dim HR As Single
        Dim eAuxDAC As cls2xBarG3.eDACCHAN
        Dim eAuxEL As cls2xBarG3.eELGPins
        Dim oldauxbias(1) As Single
        Dim oldoutencab As Short
        Dim oldauxmode As cls2xBarG3.EAuxMode
        Dim vTmp As Single
        Dim oldabd As Short
        Dim newELGPin As cls2xBarG3.eELGPins, p2ptMode As Boolean
        Dim hdwRef As QST2001Plus = Main.QST.QSTHardware
        With Main.QST.Barx2G3Parameters
            Try
                ' Gain index 0 maps to select 4 and any other n to n-1, so MeasureGain 2 gives
                ' select 1; RunTest restores the old select afterward.
                If MeasureGain = 0 Then .ResistanceGainSelect = 4 Else If MeasureGain > 0 Then .ResistanceGainSelect = MeasureGain - 1
                If TestType = eTestTypes.aux Then
                    ' Aux uses the dacxr1 DAC and the ELG types the dacxr2 DAC, each offset by the
                    ' current channel.
                    eAuxDAC = CShort(cls2xBarG3.eDACCHAN.dacxr1 + CurChan)
                    eAuxEL = .ELGPins(eAuxDAC)
                    newELGPin = cls2xBarG3.eELGPins.auxin
                    oldoutencab = .AuxBiasEnable(eAuxDAC)
                    oldabd = .AuxBiasOnInReadMode(eAuxDAC)
                Else
                    eAuxDAC = CShort(cls2xBarG3.eDACCHAN.dacxr2 + CurChan)
                    eAuxEL = .ELGPins(eAuxDAC)
                    oldoutencab = .AuxBiasEnable(eAuxDAC)
                    oldabd = .AuxBiasOnInReadMode(eAuxDAC)
                    Select Case mvarTestType
                        Case eTestTypes.elga
                            newELGPin = cls2xBarG3.eELGPins.elga
                        Case eTestTypes.elgb
                            newELGPin = cls2xBarG3.eELGPins.elgb
                        Case eTestTypes.elgc
                            newELGPin = cls2xBarG3.eELGPins.elgc
                        Case eTestTypes.elgd
                            ' ELG D also sets ISOMuxAddr to 48, which the Finally resets to 0.
                            .ISOMuxAddr = 48
                            newELGPin = cls2xBarG3.eELGPins.elgd
                    End Select
                End If
                .MuxAddr = ProperMuxAddr(Use2PT)
                ' And -2 clears the low bit and Or 1 sets it, giving both DACs of the pair: DAC 5
                ' saves the biases of DACs 4 and 5.
                oldauxbias(0) = .AuxBias(eAuxDAC And -2)
                oldauxbias(1) = .AuxBias(eAuxDAC And -2 Or 1)
                oldauxmode = .AuxBiasMode(eAuxDAC)

                ' Switches to the new pin and range with both biases 0 and enable 1 before any
                ' test bias is applied.
                .SafeSwitch(eAuxDAC, newELGPin, NewBiasRange(BiasRange), 0, 0, 1)
                If .AuxBiasOnInReadMode(eAuxDAC) = 0 Then
                    .AuxBiasOnInReadMode(eAuxDAC) = 1
                End If
                ' Feature bit 4 decides below whether the correction term is subtracted from the
                ' current.
                p2ptMode = .CheckFeatureBit(4)

                Dim lrslt() As ResultNet
                Dim i As Integer
                If QST.QuasiParameters.CaptureBothChannels Then
                    lrslt = {rslt, ch2Result}
                Else
                    lrslt = {rslt}
                End If
                For i = 0 To UBound(lrslt)
                    Dim tempDac As Integer
                    If i = 0 Then
                        tempDac = eAuxDAC
                    Else
                        ' The second result uses the other DAC of the pair by flipping the low
                        ' bit, so 4 gives 5 and 5 gives 4.
                        tempDac = eAuxDAC And -2 Or 1 - (eAuxDAC And 1)
                    End If
                    'Set Bias
                    'BiasUnits = mA
                    If BiasUnits = eBiasUnits.mA Or Bias = 0 Then
                        ' mA or a zero bias is written directly; mV and mW go through the
                        ' iterative loops with an LSB of DAC maximum / 32768 and the maximum as
                        ' the current ceiling.
                        .AuxBias(tempDac) = Bias
                    Else
                        If BiasUnits = eBiasUnits.mV Then
                            SetBiasmV(AddressOf SetAuxBias, AddressOf GetAuxBias, tempDac, .AuxBiasMaxVal(eAuxDAC) / 32768, .AuxBiasMaxVal(eAuxDAC))
                        Else
                            setbiasmW(AddressOf SetAuxBias, AddressOf GetAuxBias, tempDac, .AuxBiasMaxVal(eAuxDAC) / 32768, .AuxBiasMaxVal(eAuxDAC))
                        End If
                    End If
                    'find HR and calculate the Res
                    gTimer.Wait(mvarSoakTimems)
                    ' Reads back the current actually applied, in mA.
                    vTmp = .AuxBias(tempDac)
                    ' The reading × 1000, divided by the current, gives ohms; without feature bit
                    ' 4 the current is first reduced by HR / 500000. Example: a reading of 0.1
                    ' gives HR 100, and at 1 mA that becomes 100 / (1 - 0.0002) ≈ 100.02.
                    HR = 1000 * hdwRef.HReadLoGain(CShort(tempDac And 1), Averages, 0)
                    If Not p2ptMode Then
                        HR /= vTmp - HR / 500000
                    Else
                        HR /= vTmp
                    End If
                    lrslt(i).AddResult2(nvResObj.Res, Math.Round(HR, 3), 1)
                    lrslt(i).AddResult2(nvResObj.Volt, Math.Round(HR * vTmp, 3), 1)
                    lrslt(i).AddResult2(nvResObj.Curr, Math.Round(vTmp, 3), 1)
                    lrslt(i).AddResult2(nvResObj.Pwr, 1000 * HR * (vTmp / 1000) ^ 2, 1)
                Next
            Catch err As Exception

                ExceptionHandler("MeasureAuxELGRes", err, ErrModID)
            Finally
                ' Restore runs in reverse order of setup: the ISOMux first for ELG D, then the
                ' saved pin, mode, biases and enable, then the read-mode flag.
                If KeepBiasAfterTest = False Then
                    If mvarTestType = eTestTypes.elgd Then .ISOMuxAddr = 0
                    .SafeSwitch(eAuxDAC, eAuxEL, oldauxmode, oldauxbias(0), oldauxbias(1), oldoutencab)
                    .AuxBiasOnInReadMode(eAuxDAC) = oldabd
                End If
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Measures through the channel manager's DC channel. It saves the bias, sets the target per
    ''' unit on the current channel, and also on the other channel when both are captured. It then
    ''' waits, reads the bias and MeasureR, and restores the saved bias on CurChan unless
    ''' KeepBiasAfterTest is set.
    ''' </summary>
    Private Sub DoRunTestChannel(ByRef rslt As ResultNet, ByRef CurChan As Short)
        Dim r As Single
        Dim v As Single
        Dim origBias As Double
        With Main.QST.Barx2G3Parameters
            Try
                ' Same gain mapping as the other routines: 0 selects 4 and n selects n-1.
                If MeasureGain = 0 Then .ResistanceGainSelect = 4 Else If MeasureGain > 0 Then .ResistanceGainSelect = MeasureGain - 1
                origBias = Main.QST.ChannelManager.DCChannel.Bias(CurChan And 2)
                ' The source resolution is the step size for the iterative loops and its Max the
                ' current ceiling.
                Dim lsb As Double = Main.QST.ChannelManager.DCChannel.SRC.Resolution

                Dim lrslt() As ResultNet
                Dim i As Integer
                If QST.QuasiParameters.CaptureBothChannels Then
                    lrslt = {rslt, ch2Result}
                Else
                    lrslt = {rslt}
                End If
                For i = 0 To UBound(lrslt)
                    Dim tmpch As Byte
                    If i = 0 Then
                        tmpch = CurChan
                    Else
                        ' 1 - CurChan gives the other channel, so CurChan is expected to be 0 or
                        ' 1.
                        tmpch = 1 - CurChan
                    End If
                    'Set Bias
                    'BiasUnits = mA
                    If BiasUnits = eBiasUnits.mA Or Bias = 0 Then
                        SetCHBias(tmpch, Bias)
                    Else
                        'BiasUnits = mw
                        If BiasUnits = eBiasUnits.mW And Bias <> 0 Then
                            setbiasmW(AddressOf SetCHBias, AddressOf GetrdBias, tmpch, lsb, Main.QST.ChannelManager.DCChannel.SRC.Max)
                        Else
                            'BiasUnits = mv
                            If BiasUnits = eBiasUnits.mV Then
                                SetBiasmV(AddressOf SetCHBias, AddressOf GetrdBias, tmpch, lsb, Main.QST.ChannelManager.DCChannel.SRC.Max)
                            End If
                        End If
                    End If
                    'find HR and calculate the Res
                    gTimer.Wait(mvarSoakTimems)
                    v = Main.QST.QSTHardware.GetBias(tmpch)
                    r = Main.QST.ChannelManager.DCChannel.MeasureR(tmpch, Averages, 0)
                    lrslt(i).AddResult2(nvResObj.Res, Math.Round(r, 3), 1)
                    ' In current-sense mode GetBias gives a voltage, so current is v/r and power
                    ' v²/r; otherwise it gives a current, so voltage is r·v and power r·I². Both
                    ' report 0.4 mW for 100 Ω at 200 mV or 2 mA.
                    If Main.QST.QSTHardware.CurrentSenseMode Then
                        lrslt(i).AddResult2(nvResObj.Volt, Math.Round(v), 1)
                        lrslt(i).AddResult2(nvResObj.Curr, Math.Round(v / r, 3), 1)
                        lrslt(i).AddResult2(nvResObj.Pwr, 1000 * (v / 1000) ^ 2 / r, 1)
                    Else
                        lrslt(i).AddResult2(nvResObj.Volt, Math.Round(r * v), 1)
                        lrslt(i).AddResult2(nvResObj.Curr, Math.Round(v, 3), 1)
                        lrslt(i).AddResult2(nvResObj.Pwr, r * 1000 * (v / 1000) ^ 2, 1)
                    End If
                Next
            Catch err As Exception

                ExceptionHandler("DoRunTestChannel", err, ErrModID)
            Finally
                If KeepBiasAfterTest = False Then
                    SetCHBias(CurChan, origBias)
                End If
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Measures a read head. It saves both read biases and, for reader16, the dacxr2 state before
    ''' switching that DAC to auxout. DeviceType is forced to 0 for the loop and restored in the
    ''' Finally even when KeepBiasAfterTest is set; the read biases and DAC state are restored only
    ''' when it is not.
    ''' </summary>
    Private Sub DoRunTestReader(ByRef rslt As ResultNet, ByRef CurChan As Short)
        Dim HDWI(1), r, vtmp As Single
        Dim oldauxbias(1) As Single
        Dim eAuxDAC As cls2xBarG3.eDACCHAN
        Dim eAuxEL As cls2xBarG3.eELGPins
        Dim oldauxmode As cls2xBarG3.EAuxMode
        Dim iresAUXMode As cls2xBarG3.EAuxMode, p2ptMode As Boolean
        Dim oldoutencab As Short
        Dim oldTestType As Short

        p2ptMode = False
        With Main.QST.Barx2G3Parameters

            oldTestType = .DeviceType
            Try

                If MeasureGain = 0 Then .ResistanceGainSelect = 4 Else If MeasureGain > 0 Then .ResistanceGainSelect = MeasureGain - 1
                ' CurChan And 2 and (CurChan And 2) Or 1 give indexes 0 and 1 for CurChan 0 or 1,
                ' which the Finally reads back as HDWI(CurChan) and HDWI(1 - CurChan).
                HDWI(0) = Main.QST.QSTHardware.GetReadBias(CShort(CurChan And 2))
                HDWI(1) = Main.QST.QSTHardware.GetReadBias(CShort(CurChan And 2 Or 1))
                eAuxDAC = CShort(cls2xBarG3.eDACCHAN.dacxr2 + CurChan)
                eAuxEL = .ELGPins(eAuxDAC)

                If TestType = eTestTypes.reader16 Then
                    oldauxbias(0) = .AuxBias(cls2xBarG3.eDACCHAN.dacxr2)
                    oldauxbias(1) = .AuxBias(cls2xBarG3.eDACCHAN.dacxr2 Or 1)
                    oldauxmode = .AuxBiasMode(eAuxDAC)
                    oldoutencab = .AuxBiasEnable(cls2xBarG3.eDACCHAN.dacxr2)
                    'AuxBiasON not addressed.
                    If (BiasRange > 0) Then iresAUXMode = NewBiasRange(BiasRange) Else iresAUXMode = 0
                    ' Range 0 uses mode 0 and other ranges their NewBiasRange mode; both biases
                    ' start at 0 with enable 1.
                    .SafeSwitch(eAuxDAC, cls2xBarG3.eELGPins.auxout, iresAUXMode, 0, 0, 1)
                    p2ptMode = True
                End If

                Dim biaslsb As Single
                If TestType = eTestTypes.reader16 Then
                    ' Reader16 steps in units of the DAC maximum / 32768; reader14 uses the fixed
                    ' ratio 50/40960.
                    biaslsb = .AuxBiasMaxVal(eAuxDAC) / 32768
                Else
                    biaslsb = 50 / 40960
                End If

                .MuxAddr = ProperMuxAddr(Use2PT)


                Dim lrslt() As ResultNet
                Dim i As Integer
                If QST.QuasiParameters.CaptureBothChannels Then
                    lrslt = {rslt, ch2Result}
                Else
                    lrslt = {rslt}
                End If
                ' DeviceType stays 0 while both channels are biased and measured; the Finally puts
                ' back the saved value.
                Main.QST.Barx2G3Parameters.DeviceType = 0
                For i = 0 To UBound(lrslt)
                    Dim tmpch As Byte
                    If i = 0 Then
                        tmpch = CurChan
                    Else
                        tmpch = 1 - CurChan
                    End If
                    'Set Bias
                    'BiasUnits = mA
                    If BiasUnits = eBiasUnits.mA Or Bias = 0 Then
                        SetrdBias(tmpch, Bias)
                    Else
                        'BiasUnits = mw 
                        ' use HDW resolution increment
                        If BiasUnits = eBiasUnits.mW And Bias <> 0 Then
                            ' For the read head the current ceiling comes from MaximumBiasCurrent
                            ' in the system parameters.
                            setbiasmW(AddressOf SetrdBias, AddressOf GetrdBias, tmpch, biaslsb, Main.QST.SystemParameters.MaximumBiasCurrent)
                        Else
                            'BiasUnits = mv
                            If BiasUnits = eBiasUnits.mV Then
                                SetBiasmV(AddressOf SetrdBias, AddressOf GetrdBias, tmpch, biaslsb, Main.QST.SystemParameters.MaximumBiasCurrent)
                            End If
                        End If
                    End If
                    'find HR and calculate the Res
                    gTimer.Wait(mvarSoakTimems)
                    vtmp = Main.QST.QSTHardware.GetBias(tmpch)
                    r = Main.QST.ChannelManager.DCChannel.MeasureR(tmpch, Averages, 0)
                    lrslt(i).AddResult2(nvResObj.Res, Math.Round(r, 3), 1)
                    lrslt(i).AddResult2(nvResObj.Volt, Math.Round(r * vtmp), 1)
                    lrslt(i).AddResult2(nvResObj.Curr, Math.Round(vtmp, 3), 1)
                    lrslt(i).AddResult2(nvResObj.Pwr, r * 1000 * (vtmp / 1000) ^ 2, 1)
                Next
            Catch err As Exception

                ExceptionHandler("MeasureReadResistance", err, ErrModID)
            Finally
                If KeepBiasAfterTest = False Then
                    ' The aux DAC is switched back only for reader16, and the read biases of both
                    ' channels are put back.
                    If TestType = eTestTypes.reader16 Then .SafeSwitch(eAuxDAC, eAuxEL, oldauxmode, oldauxbias(0), oldauxbias(1), oldoutencab)
                    Main.QST.QSTHardware.SetBias(CurChan, HDWI(CurChan))
                    Main.QST.QSTHardware.SetBias(1 - CurChan, HDWI(1 - CurChan))
                End If
                .DeviceType = oldTestType
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Maps index 0 through 3 to the aux range modes. Because r-names equal exr-names, r50 also
    ''' maps to rangeirg50; anything else gives rangeirg20.
    ''' </summary>
    Private Function NewBiasRange(ByVal mybiaslistidx As eBiasranges) As cls2xBarG3.EAuxMode
        Select Case mybiaslistidx
            Case eBiasranges.exr100
                Return cls2xBarG3.EAuxMode.rangeirg50
            Case eBiasranges.exr40
                Return cls2xBarG3.EAuxMode.rangeirg20
            Case eBiasranges.exr10
                Return cls2xBarG3.EAuxMode.rangeirg5
            Case eBiasranges.exr4
                Return cls2xBarG3.EAuxMode.rangeirg2
            Case Else
                'this should not happen
                Return cls2xBarG3.EAuxMode.rangeirg20
        End Select
    End Function

    Public Overrides Sub ClearResults(Optional doRefreshPlot As Boolean = False)
        ' Empties the results and notifies listeners, optionally asking for a plot refresh.
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph As Short
        Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector() As UInt32
        Get
            Return 53
        End Get
    End Property

    ''' <summary>
    ''' Saves bar settings, prepares the result objects, dispatches to the routine for the test
    ''' type, then normalizes, grades, announces and logs the results. The Finally always restores
    ''' the mux address, gain select and ADC flag and clears the hardware references.
    ''' </summary>
    Public Overrides Sub RunTest()
        Dim zeit As New PreampBaseNET.clsStopWatch
        Dim oldres2xBar3GainSelect As Short, oldresMuxAddr As Short
        Dim oldreadadcmode As Boolean
        Try
            ' Saved in their own Try so the Finally can restore them even if later setup fails.
            oldreadadcmode = Main.QST.Barx2G3Parameters.UseQSTADC
            oldres2xBar3GainSelect = Main.QST.Barx2G3Parameters.ResistanceGainSelect
            oldresMuxAddr = Main.QST.Barx2G3Parameters.MuxAddr
        Catch ex As Exception
            ExceptionHandler("RunTest0", ex, ErrModID)
        End Try
        Dim rslts As ResultNet
        Dim CurChan As Short
        Try
            If Main.QST.OptionsParameters.AutoClearResults Then
                ClearResults()
            End If
            With Main.QST
                .Normalization.GetAdaptParam2(TestID, Setup, "", 0)
                zeit.Reset()
                ' In dual-channel mode no measurement runs: the result left in ch2Result by the
                ' previous capture is published and the field cleared. With CaptureBothChannels a
                ' fresh second result is made for the paired channel; otherwise ch2Result is
                ' cleared.
                If .QSTHardware.DualChanMode Then
                    rslts = ch2Result
                    ch2Result = Nothing
                Else
                    If .QuasiParameters.CaptureBothChannels Then
                        rslts = New ResultNet
                        ch2Result = New ResultNet
                    Else
                        rslts = New ResultNet
                        ch2Result = Nothing
                    End If
                End If
                rslts.Data.Columns.Clear()
                ' The newest result goes first; RaiseNewDataAvailable and the result index 0 below
                ' refer to it.
                colResults.Insert(0, rslts)
                ' HDWPTR and BarPtr must be set before dispatch because the bias delegates and
                ' loops read through them.
                HDWPTR = .QSTHardware
                CurChan = HDWPTR.MRChannel
                BarPtr = .Barx2G3Parameters
                If Not Main.QST.QSTHardware.DualChanMode Then
                    ' Forces the QST ADC for the measurement; the Finally puts back the saved
                    ' flag.
                    BarPtr.UseQSTADC = True
                    rslts.AddParameters(colParameters)
                    If ch2Result IsNot Nothing Then ch2Result.AddParameters(colParameters)
                    ' Channel, read-head and aux/ELG types each have their own routine; each fills
                    ' rslts and, when present, ch2Result.
                    Select Case TestType
                        Case eTestTypes.channel
                            DoRunTestChannel(rslts, CurChan)
                        Case eTestTypes.reader14, eTestTypes.reader16
                            DoRunTestReader(rslts, CurChan)
                        Case eTestTypes.aux, eTestTypes.elga, eTestTypes.elgb, eTestTypes.elgc, eTestTypes.elgd
                            DoRunTestELG(rslts, CurChan)
                    End Select
                End If
                RaiseNewDataAvailable(colResults.Count, 1, -1, 0)
                .Normalization.AddResultforRecordNET2(TestID, Setup, "", rslts)
                ' Grading runs only for a nonzero setup.
                If Setup Then
                    .GradingParameters.GradeTestNet2(Me, 0)
                End If
                ' Elapsed stopwatch ms divided by 1000 gives seconds.
                rslts.AddInfo2(Me, CSng(zeit.ElapsedTime / 1000), .QuasiParameters.CurInfo)
                ' Results are announced only when the test was not aborted, and logged only
                ' outside production mode.
                If Not .QuasiParameters.AbortTest Then
                    RaiseNewResultsAvailable(New Integer() {0})
                    RaiseNewInfoAvailable()
                    If Not .QuasiParameters.ProductionMode Then
                        .QuasiParameters.LogResults2(Me, 0, 1, 1)
                    End If
                End If
            End With
        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
        Finally
            With Main.QST.Barx2G3Parameters
                .MuxAddr = oldresMuxAddr
                .ResistanceGainSelect = oldres2xBar3GainSelect
                .UseQSTADC = oldreadadcmode
            End With
            ' Cleared so the bias helpers cannot act on hardware once the test is over.
            HDWPTR = Nothing
            BarPtr = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' A setter/getter pair lets one iterative loop drive the aux DAC, the DC channel or the read
    ''' bias: Ch picks the channel or DAC and VtoSet is the current to apply.
    ''' </summary>
    Public Delegate Sub DelSetBias(ByVal Ch As Byte, ByVal VtoSet As Single)
    Public Delegate Function DelGetBias(ByVal Ch As Byte) As Single

    ' noteworthy that a device capability is not used here, came as a result of several general
    ' routines needing to interoperate in a system with varying capabilities
    'BiasUnits = 1
    Private Sub SetBiasmV(ByVal sbias As DelSetBias, ByVal gbias As DelGetBias, ByVal Chan As Byte, ByVal Biaslsb As Single, ByVal MaxI As Single)
        ' Steps toward the mV target. Each pass applies the current from the previous pass
        ' (SeedBias on the first) if it differs from the last read-back by more than half an LSB,
        ' then waits StepDelay. It reads the current back and takes the load as 1000 × corrected
        ' reading / current. The next current is target / load × step factor, so 100 mV on 50 Ω at
        ' factor 0.5 gives 1 mA.
        Dim stepFactors = ParseBiasSteps()
        Dim tbias As Single = Bias
        Dim vtmp As Single = SeedBias
        Dim maxvlts As Single
        Dim vlsb As Single
        Dim i As Integer = 0

        Dim curOset As Single = 0
        Dim curI As Single = 0

        Dim sgn As Single = 0
        Try
            maxvlts = MaxVoltage()
            vlsb = maxvlts / 32768
            ' A zero or negative target gives sign -1, which clamped values take.
            If tbias > 0 Then
                sgn = 1
            Else
                sgn = -1
            End If
            Do
                If Math.Abs(vtmp - curOset) > (Biaslsb / 2) Then
                    sbias(Chan, vtmp)
                    gTimer.Wait(mvarStepDelayms)
                End If
                curOset = gbias(Chan)
                ' Chan Mod 2 picks the reading channel, so DAC 5 reads channel 1.
                curI = 1000 * CorrectForReadSenseResistor(HDWPTR.HReadLoGain(CShort(Chan Mod 2), Averages)) / curOset
                vtmp = tbias / curI * stepFactors(i)
                ' Clamps keep the magnitude at least 0.001 and at most MaxI and LSB × 32768, with
                ' the target's sign: with a DAC maximum of 20, a computed 30 becomes 20.
                If Math.Abs(vtmp) < 0.001 Then vtmp = sgn * 0.001F
                If Math.Abs(vtmp) > MaxI Then vtmp = sgn * MaxI
                If Math.Abs(vtmp) > Biaslsb * 32768 Then vtmp = sgn * Biaslsb * 32768
                i += 1
            Loop Until i > UBound(stepFactors)
        Catch err As Exception
            ExceptionHandler("SetBiasmv", err, ErrModID)
        End Try
    End Sub
    'BiasUnits = 2
    Private Sub setbiasmW(ByVal sbias As DelSetBias, ByVal gbias As DelGetBias, ByVal Chan As Byte, ByVal Biaslsb As Single, ByVal MaxI As Single)
        ' Same loop as SetBiasmV, but for power: mW / 1000 gives watts, and the next current is
        ' √(W / load) × 1000 mA. Example: 0.4 mW on 100 Ω gives √(0.0004 / 100) = 0.002 A, i.e. 2
        ' mA, before the step factor.
        Dim stepFactors = ParseBiasSteps()
        Dim tbias As Single = Me.Bias / 1000
        Dim vtmp As Single = SeedBias

        Dim maxvlts As Single
        Dim vlsb As Single
        Dim i As Integer = 0

        Dim curOset As Single = 0
        Dim curI As Single = 0

        Dim sgn As Single = 0
        Try

            maxvlts = MaxVoltage()
            vlsb = maxvlts / 32768
            If tbias > 0 Then sgn = 1 Else sgn = -1

            Do
                If Math.Abs(vtmp - curOset) > (Biaslsb / 2) Then
                    sbias(Chan, vtmp)
                    gTimer.Wait(mvarStepDelayms)
                End If

                curOset = gbias(Chan)
                curI = 1000 * CorrectForReadSenseResistor(HDWPTR.HReadLoGain(CShort(Chan Mod 2), Averages)) / curOset
                ' Abs keeps the root real, and sgn restores the sign of the target power.
                vtmp = (Math.Sqrt(Math.Abs(tbias / curI))) * 1000 * sgn
                vtmp *= stepFactors(i)
                If Math.Abs(vtmp) < 0.001 Then vtmp = sgn * 0.001F
                If Math.Abs(vtmp) > MaxI Then vtmp = sgn * MaxI
                If Math.Abs(vtmp) > Biaslsb * 32768 Then vtmp = sgn * Biaslsb * 32768
                i = i + 1
            Loop Until i > UBound(stepFactors)

        Catch err As Exception
            ExceptionHandler("SetBiasmW", err, ErrModID)
        End Try
    End Sub


    ''' <summary>
    ''' Delegate targets for the iterative loops; they read through BarPtr or HDWPTR, so they work
    ''' only during RunTest.
    ''' </summary>
    Private Sub SetAuxBias(ByVal ch As Byte, ByVal vtoSet As Single)
        BarPtr.AuxBias(ch) = vtoSet
    End Sub
    Private Function GetAuxBias(ByVal ch As Byte) As Single
        Return BarPtr.AuxBias(ch)
    End Function
    ''' <summary>
    ''' Writes the DC channel bias through the channel manager rather than a stored reference.
    ''' </summary>
    Private Sub SetCHBias(ByVal ch As Byte, ByVal vtoSet As Single)
        Main.QST.ChannelManager.DCChannel.Bias(ch) = vtoSet
    End Sub
    Private Sub SetrdBias(ByVal ch As Byte, ByVal vtoSet As Single)
        HDWPTR.SetBias(ch, vtoSet)
    End Sub
    ''' <summary>
    ''' Also serves as the getter for the channel routine, reading the read bias from the hardware.
    ''' </summary>
    Private Function GetrdBias(ByVal ch As Byte) As Single
        GetrdBias = HDWPTR.GetReadBias(ch)
    End Function

End Class
