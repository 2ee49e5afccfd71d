' Measures noise events across a sweep of coil fields. RunTest sets up the hardware and the
' preconditioning stress, then builds one ResultNet whose Data table gets one row per captured
' event and whose Results table gets one column per field. For each field it calls
' DoRunNoiseProfileTest, which runs the sequences, captures waveforms above the amplitude
' threshold and adds that field's summary results. Afterwards RunTest finds the field with the
' highest average and peak noise, grades and logs the results, and restores the hardware in
' Finally. Parameters pass through ValidateTestParameter in the property setters and are kept per
' Setup in the NoiseProfile table, which needs SetDBase to have been called first.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.Threading
Imports Quasi97
Public Class clsNoiseProfile
    Inherits clsQSTTestNET


    ''' <summary>
    ''' StoreParameters and RestoreParameters write the table name into their SQL directly instead
    ''' of using this constant, so renaming the table means changing those strings as well.
    ''' </summary>
    Private Const TableName As String = "NoiseProfile"
    Private Const ErrModID As String = "clsNoiseProfile: "
    ''' <summary>
    ''' Set by SetDBase through GenericSetDBase and cleared by RemoveRecord; while it is Nothing,
    ''' RestoreParameters and StoreParameters do nothing.
    ''' </summary>
    Private Dbptr As OleDbConnection
    Private Const CYCLE_DELAY As Double = 1.2 'WAIT BEFORE EACH CYCLE TO INCREASE VARIABILITY OF WAVEFORMS
    ''' <summary>
    ''' RunTest runs this stress with code 1 before setup, code 3 after the filter is set, and code
    ''' 2 in Finally; SetDBase gives it this test's Setup and TestID so it is stored alongside this
    ''' test's row.
    ''' </summary>
    Public PreConditioning As clsStress = New clsStress() With {.ID = "PreConditioning"}
    ''' <summary>
    ''' Result names registered in New; DoRunNoiseProfileTest adds the first six once per field, and
    ''' RunTest adds the last two once after the sweep.
    ''' </summary>
    Class NVres
        Public fld As String = "Field"
        Public AveNoise As String = "Average Peak Noise (uV)"
        Public sigma As String = "Noise Sigma (uV)"
        Public Peak As String = "Peak Noise (uV)"
        Public Ncount As String = "Noise Count"
        Public nPercent As String = "Noise Percentage (%)"
        Public AveMaxField As String = "Average Peak Noise-Max Field (Oe)"
        Public PeakMaxField As String = "Peak Noise Amp-Max Field (Oe)"

    End Class
    Private myNV As NVres = New NVres
    Public Property AcquireDuringDelay As Boolean = True
    Public Property EnaEarlyOut As Boolean = False

    Public Property EnableFixedField As Boolean = False
    ''' <summary>
    ''' Copied to UnivInterf.Filter before the sweep and stored in the "Filter" column.
    ''' </summary>
    Public Property UnivFilter As Short = 1
    Public Property NumPlots As Integer = 0
    Public Property SlideDelay As Single
    ''' <summary>
    ''' Defaults that apply until RestoreParameters reads the database; RestoreParameters writes
    ''' these fields directly, so stored values skip ValidateTestParameter.
    ''' </summary>
    Private mvarCycles As Integer = 1000
    Private mvarFromField As Single = -250
    Private mvarToField As Single = 250
    Private mvarIncField As Single = 25
    Private mvarThreshold As Single = 100
    Private mvarMaxErrorCnt As Short = 1000

    ''' <summary>
    ''' Shared, so every instance reports the same TestID, and that ID keys the normalization,
    ''' grading and preconditioning calls.
    ''' </summary>
    Public Shared SharedtestID As String = "Noise Profile Test"

    ''' <summary>
    ''' Raised at the end of RunTest with the filled container, but only if the test was not
    ''' aborted.
    ''' </summary>
    Public Event LogDigitizerPlots(ByRef rslt As ResultNet)

    ''' <summary>
    ''' Fixed at True; assignments are discarded. The properties below that have empty setters
    ''' behave the same way.
    ''' </summary>
    Public Property BiasOnDuringWrite As Boolean
        Get
            Return True
        End Get
        Set(value As Boolean)
            'no op
        End Set
    End Property
    Public Property MaxErrorCnt() As Short
        Get
            MaxErrorCnt = mvarMaxErrorCnt
        End Get
        Set(ByVal Value As Short)
            ' If validation fails, the previous value is kept; the other validated setters work
            ' the same way.
            If ValidateTestParameter("MaxErrorCnt", Value) Then mvarMaxErrorCnt = Value
        End Set
    End Property
    Public Property FromField() As Single
        Get
            FromField = mvarFromField
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("FromField", Value) Then mvarFromField = Value
        End Set
    End Property

    Public Property Threshold() As Single
        Get
            Threshold = mvarThreshold
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("Threshold", Value) Then mvarThreshold = Value
        End Set
    End Property

    Public Property ToField() As Single
        Get
            ToField = mvarToField
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("ToField", Value) Then mvarToField = Value
        End Set
    End Property

    Public Property IncField() As Single
        Get
            IncField = mvarIncField
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("IncField", Value) Then mvarIncField = Value
        End Set
    End Property

    Public Property RateQualify As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)

        End Set
    End Property

    Public Property AmpQualify As Boolean
        Get
            Return True
        End Get
        Set(value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Fixed at 1, and WriteDuration returns this value too; both feed the time column in
    ''' DoRunNoiseProfileTest.
    ''' </summary>
    Public Property ReadDuration As Single
        Get
            Return 1
        End Get
        Set(value As Single)

        End Set
    End Property

    Public Property DelayDuration As Single
        Get
            Return 0
        End Get
        Set(value As Single)

        End Set
    End Property

    Public Property WriteDuration As Single
        Get
            Return ReadDuration
        End Get
        Set(value As Single)

        End Set
    End Property

    ''' <summary>
    ''' Reports the preamp gain currently in use. The setter discards values, so the Gain entry in
    ''' the parameter list cannot change it.
    ''' </summary>
    Public Property Gain As Short
        Get
            Return Popcrn.PreampRdxRdyGain
        End Get
        Set(value As Short)

        End Set

    End Property

    Public Property NoWrite As Boolean
        Get
            Return True
        End Get
        Set(value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Validated to 1..1000; DoRunNoiseProfileTest converts it to Short for its cycle loop.
    ''' </summary>
    Public Overrides Property Cycles() As Integer
        Get
            Cycles = mvarCycles
        End Get
        Set(ByVal Value As Integer)
            If ValidateTestParameter("Cycles", Value) Then mvarCycles = Value
        End Set
    End Property

    Public Property AmpQualDelay As Single = 0

    ''' <summary>
    ''' Runs mvarCycles cycles at one field. In each cycle, whenever the popcorn count is above
    ''' zero, it captures the waveforms and appends one Data row per event (field, time, peak,
    ''' cycle, running count, then SampPerPop samples from column 5 on). At the end it adds six
    ''' summary results in this field's column. PopCnt is ByRef, so the caller receives the pops
    ''' counted at this field.
    ''' </summary>
    Private Sub DoRunNoiseProfileTest(ByRef rslt As ResultNet, ByVal Field As Single, ByRef PopCnt As Integer)
        Dim Samples As List(Of Double) = New List(Of Double)
        Dim sngTmp As Single
        Try

            Dim NumRows As Integer = rslt.Data.Rows.Count


            ' Saved so that Finally can put the sampling rate back even when an exception cuts the
            ' run short.
            sngTmp = QST.Popcorn2Parameters.SamplingRate
            Dim j As Integer
            Dim Cnt As Integer
            Dim glTotalEvents As Integer
            Dim TotalUpDnEvents As Integer
            Dim PkNoise As Double
            Dim sigNoise As Double
            Dim MaxNoise As Single
            Dim ncnt As Integer, sngMaxNoise As Single
            Dim k As Short

            QST.Popcorn2Parameters.SamplingRate = 160
            QST.QSTHardware.SetField(0, Field)
            ' Threshold is in uV at the head; multiplying by the preamp gain and 1e-6 gives volts
            ' at the preamp output, e.g. 100 uV with gain 200 gives 100*200*1e-6 = 0.02.
            Popcrn.AmpThreshold = Threshold * Popcrn.PreampRdxRdyGain * 0.000001F
            ' Start with a single element; after each capture the code reads their sizes with
            ' UBound. NumEvents holds one column per event, and the code uses its row 0 as a
            ' 1-based position.
            Dim dtaPop(0) As Single, dtaTime(0) As Single, NumEvents(1, 0) As Integer, SampPerPop As Integer
            Dim samps() As Double, dtaTimeMS() As Double
            Dim popSamps() As Single
            sngMaxNoise = 0
            For i As Short = 1 To CShort(mvarCycles)
                'Quasistatic mode must run single sequences
                Synth.RunSequence(50000)
                ' Counts every sequence run at this field and becomes the denominator of the noise
                ' percentage.
                TotalUpDnEvents += 50000
                ' SequenceTime_uS*50000 is the burst length in uS and /1000 turns it into ms, e.g.
                ' a 20 uS sequence gives 1000 ms plus IOHoldOffTimeMS.
                System.Threading.Thread.Sleep(CInt(QST.SynthBoardParameters.SequenceTime_uS * 50000 / 1000 + IOHoldOffTimeMS))
                If Popcrn.GetPopcornCount > 0 Then
                    Popcrn.CaptureWaveformNew(dtaPop, dtaTime, NumEvents, SampPerPop, 3, Me)

                    ' Drops a trailing event column whose row-0 entry is zero, but only when more
                    ' than one column remains.
                    If NumEvents(0, UBound(NumEvents, 2)) = 0 And UBound(NumEvents, 2) > 0 Then ReDim Preserve NumEvents(1, UBound(NumEvents, 2) - 1)
                    ' The signed Single samples are copied to Double and made absolute for peak
                    ' finding, while dtaTime keeps the signed values that go into the rows.
                    ReDim samps(UBound(dtaTime))
                    For j = 0 To UBound(samps)
                        samps(j) = dtaTime(j)
                    Next
                    dtaTimeMS = gCWAnalysis.AbsArray(samps)
                    MaxNoise = 0
                    ' If there are too few samples to fill every event, the last event is dropped
                    ' and the samples are cut to events*SampPerPop. For example, with SampPerPop
                    ' 10 and 3 events, 30 samples are needed; 25 samples (UBound 24 < 29) leaves 2
                    ' events and 20 samples.
                    If UBound(dtaTimeMS) < ((UBound(NumEvents, 2) + 1) * SampPerPop - 1) And UBound(dtaTimeMS) > 0 Then ReDim Preserve NumEvents(1, UBound(NumEvents, 2) - 1)
                    If UBound(dtaTimeMS) > 0 Then ReDim Preserve dtaTimeMS((UBound(NumEvents, 2) + 1) * SampPerPop - 1)
                    ' The five fixed columns come from RunTest. Sample columns are added only
                    ' while the table has fewer than SampPerPop+5 columns, so later cycles and
                    ' fields reuse them. Each column is named after the matching dtaPop value.
                    If rslt.Data.Columns.Count < SampPerPop + 5 Then
                        For j = 0 To SampPerPop - 1
                            rslt.Data.Columns.Add(CStr(dtaPop(j)), GetType(System.Single))
                        Next j 'set column name-amplitude
                    End If
                    k = 0

                    ' Each pass handles one event slice Indx..Indx+SampPerPop-1; with 20 samples
                    ' and SampPerPop 10, Indx takes 0 and 10.
                    For Indx As Integer = 0 To UBound(dtaTimeMS) - 1 Step SampPerPop
                        Dim row As System.Data.DataRow = rslt.Data.NewRow()
                        Dim m As Integer
                        Dim zz As Short = 0
                        ReDim popSamps(SampPerPop - 1)
                        For m = Indx To Indx + SampPerPop - 1
                            ' MaxNoise becomes the slice's largest absolute sample and is reset
                            ' after the row, so each row holds one event's own peak.
                            If dtaTimeMS(m) > MaxNoise Then MaxNoise = dtaTimeMS(m)
                            popSamps(zz) = dtaTime(m)
                            zz += 1
                        Next m

                        For zz = 0 To UBound(popSamps)
                            row(5 + zz) = popSamps(zz) 'set the waveform data that goes into the popcorn rain and peak
                        Next
                        ' Per-event peaks collected here give the field's mean and sigma after the
                        ' cycle loop.
                        Samples.Add(MaxNoise)
                        row(0) = Field
                        ' Equals (NumEvents(0,k)-1)*(1+1+1.2) with the fixed durations; an entry
                        ' of 3 gives 2*3.2 = 6.4.
                        row(1) = NumEvents(0, k) * (WriteDuration + ReadDuration + CYCLE_DELAY) - (WriteDuration + ReadDuration + CYCLE_DELAY)
                        row(2) = MaxNoise
                        row(3) = i
                        ' Numbers rows from 1 across the whole container, so the count keeps
                        ' running from one field to the next.
                        row(4) = rslt.Data.Rows.Count + 1
                        MaxNoise = 0
                        k += 1
                        rslt.Data.Rows.Add(row)
                    Next Indx
                    ' Adds the hardware's popcorn count, which can differ from the number of rows
                    ' written this cycle.
                    PopCnt += Popcrn.GetPopcornCount()
                    If UBound(dtaTimeMS) > 0 Then
                        ' The peak of the trimmed absolute samples raises the field's overall peak
                        ' when it is higher.
                        gCWAnalysis.MaxMin1D(dtaTimeMS, PkNoise, Cnt, sigNoise, ncnt, 0, -1)
                        sngMaxNoise = Math.Max(sngMaxNoise, PkNoise)
                        glTotalEvents += UBound(NumEvents, 2) + 1 'pop amplitude
                    End If

                End If
                ' Stops the field early once the captured events reach MaxErrorCnt, but only with
                ' EnaEarlyOut on; the percentage then uses the smaller TotalUpDnEvents.
                If glTotalEvents >= mvarMaxErrorCnt And EnaEarlyOut = True Then Exit For
            Next i

            ' RunTest reads field columns from index 8 and adds this field's column just before
            ' the call, so the first field gives 8-7 = 1, the second 2, and so on.
            Dim icol As Short = rslt.Results.Columns.Count - 1 - 7
            Dim Mean As Double = 0, StdDev As Double = 0
            ' With no events, Mean and StdDev stay 0 and are reported as such.
            If Samples.Count > 0 Then gCWAnalysis.StdDev(Samples.ToArray(), Mean, StdDev)
            rslt.AddResult(myNV.fld, Field, icol, True)
            rslt.AddResult(myNV.AveNoise, Math.Round(Mean, 2), icol, True)
            rslt.AddResult(myNV.sigma, Math.Round(StdDev, 3), icol, True)
            rslt.AddResult(myNV.Peak, Math.Round(sngMaxNoise, 3), icol, True)
            rslt.AddResult(myNV.Ncount, Math.Round(CDec(PopCnt), 3), icol, True)
            ' For example, 1000 cycles run 50,000,000 sequences, and 500 pops give
            ' 100*500/50,000,000 = 0.001 %.
            rslt.AddResult(myNV.nPercent, Math.Round(100.0F * PopCnt / TotalUpDnEvents, 3), icol, True)
        Catch EX As Exception
            ExceptionHandler("DoRunNoiseProfileTest", EX, ErrModID)
        Finally
            ' Runs on success and on failure, so the shared sampling rate never stays at 160.
            QST.Popcorn2Parameters.SamplingRate = sngTmp
        End Try
    End Sub
    ''' <summary>
    ''' Writes the qualify flags to the shared synth board parameters and turns off multiple events
    ''' per cycle; RunTest calls it before it generates the sequence.
    ''' </summary>
    Public Sub SetSMANTestParams()
        QST.SynthBoardParameters.AmpQualify = True
        Popcrn.MultiEventsPerCycle = False
        QST.SynthBoardParameters.RateQualify = False

    End Sub

    ''' <summary>
    ''' Each clsTestParam's second argument must match a property name of this class, because that
    ''' property is what the entry reads and writes.
    ''' </summary>
    Public Sub New()

        Try
            RegisterResults(myNV)
            colParameters.Add(New clsTestParam("Cycles", "Cycles", Me, mvarCycles.GetType, True, True))
            colParameters.Add(New clsTestParam("Field From (Oe)", "FromField", Me, mvarFromField.GetType, True, True))
            colParameters.Add(New clsTestParam("Field To (Oe)", "ToField", Me, mvarToField.GetType, True, True))
            colParameters.Add(New clsTestParam("Field Inc (Oe)", "IncField", Me, mvarIncField.GetType, True, True))
            colParameters.Add(New clsTestParam("Threshold", "Threshold", Me, mvarThreshold.GetType, True, True))
            colParameters.Add(New clsTestParam("Filter", "UnivFilter", Me, UnivFilter.GetType, False, False, Nothing, AddressOf fltName))
            colParameters.Add(New clsTestParam("EnableFixedField", "EnableFixedField", Me, EnableFixedField.GetType, False, False))
            colParameters.Add(New clsTestParam("EnableEarlyAbort", "EnaEarlyOut", Me, EnaEarlyOut.GetType, False, False))
            colParameters.Add(New clsTestParam("MaxErrorCount", "MaxErrorCnt", Me, MaxErrorCnt.GetType, False, False))
            colParameters.Add(New clsTestParam("Gain", "Gain", Me, Gain.GetType, False, False))
            RequiredChannelInterface = {"iACChannel"}
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True for names not listed here, because the result is set to True on entry. Each
    ''' listed name returns ValidateItem's verdict for its range.
    ''' </summary>
    Public Function ValidateTestParameter(ByVal paramname As String, ByRef thisParam As Object) As Boolean
        Try
            ValidateTestParameter = True
            Dim ReturnValue As Boolean
            Dim tmp As Double
            Select Case paramname
                Case "MaxErrorCnt"
                    Return ValidateItem(thisParam, 1, 100000, String.Concat(TestID, ".", UserName, " : ", paramname))
                Case "Cycles"
                    Return ValidateItem(thisParam, 1, 1000, String.Concat(TestID, ".", UserName, " : ", paramname))
                Case "FromField", "ToField"
                    ' The field range is symmetric: ±|MaximumField|.
                    Return ValidateItem(thisParam, -Math.Abs(QST.SystemParameters.MaximumField), Math.Abs(QST.SystemParameters.MaximumField), String.Concat(TestID, ".", UserName, " : ", paramname))
                Case "IncField"
                    ReturnValue = ValidateItem(thisParam, -Math.Abs(QST.SystemParameters.MaximumField), Math.Abs(QST.SystemParameters.MaximumField), String.Concat(TestID, ".", UserName, " : ", paramname))
                    ' Zero passes the symmetric range check, so it is checked again against a
                    ' lower bound of 10, which zero does not meet.
                    If ReturnValue = True And CSng(thisParam) = 0 Then
                        Return ValidateItem(thisParam, 10, Math.Abs(QST.SystemParameters.MaximumField), String.Concat(TestID, ".", UserName, " : ", paramname))
                    Else
                        Return ReturnValue
                    End If
                Case "Threshold"

                    If Popcrn.Present = False Then
                        tmp = 800
                    Else
                        ' This converts AmpThresholdMax back from volts to uV at the head, the
                        ' reverse of the conversion in DoRunNoiseProfileTest; for example, 0.5 V
                        ' with gain 500 gives 1000 uV.
                        tmp = Math.Round(Popcrn.AmpThresholdMax / Popcrn.PreampRdxRdyGain * 1000000, 1)
                    End If
                    Return ValidateItem(thisParam, Popcrn.GetAmpThresholdResolution(), tmp, String.Concat(TestID, ".", UserName, " : ", paramname))
            End Select
        Catch ex As Exception
            ExceptionHandler("ValidateTestParameter", ex, ErrModID)
            Return False
        Finally
        End Try
    End Function
    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return MyBase.GenericCheckRecords(NewDBase, TableName)
    End Function
    ''' <summary>
    ''' RunTest calls this only when AutoClearResults is on; otherwise each run's container is
    ''' inserted at index 0 in front of the earlier ones.
    ''' </summary>
    Public Overrides Sub ClearResults(Optional doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub
    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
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
    Public Overrides ReadOnly Property FeatureVector As UInteger
        Get
            Return 119
        End Get
    End Property
    ''' <summary>
    ''' Deletes this setup's row and the preconditioning stress, then drops the connection, so Store
    ''' and Restore do nothing until SetDBase is called again.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        MyBase.GenericRemoveRecord(Dbptr, TableName)
        If Not PreConditioning Is Nothing Then
            PreConditioning.DeleteStressFromDB()
        End If
        Dbptr = Nothing
    End Sub
    ''' <summary>
    ''' Reads this Setup's row; if there is none, it inserts a row holding only Setup and reads it
    ''' again, so the new row's other values come from the table's column defaults.
    ''' </summary>
    Public Overrides Sub RestoreParameters()

        If Dbptr Is Nothing Then Exit Sub
        Try
            Dbptr.Open()
            Dim dbrdr As OleDbDataReader
            Dim Dbcmd As OleDbCommand = New OleDbCommand("SELECT * FROM NoiseProfile WHERE Setup=" & CStr(Setup), Dbptr)
            Dbcmd.ExecuteScalar()
            dbrdr = Dbcmd.ExecuteReader()
            If Not dbrdr.Read Then
                dbrdr.Close()
                Dim InsertCmd As OleDbCommand = New OleDbCommand("INSERT INTO NoiseProfile (Setup) VALUES (" & CStr(Setup) & ")", Dbptr)
                InsertCmd.ExecuteNonQuery()
                Dbcmd.ExecuteNonQuery()
                dbrdr = Dbcmd.ExecuteReader
                dbrdr.Read()
            End If
            Dim bDoStore As Boolean
            If Not dbrdr Is Nothing Then
                UnivFilter = CShort(dbrdr.Item("Filter"))
                mvarMaxErrorCnt = CShort(dbrdr.Item("MaxErrorCnt"))
                mvarThreshold = CSng(dbrdr.Item("Threshold"))
                mvarFromField = CSng(dbrdr.Item("FromField"))
                mvarToField = CSng(dbrdr.Item("ToField"))
                mvarIncField = CSng(dbrdr.Item("IncField"))
                EnableFixedField = CBool(dbrdr.Item("EnableFixedField"))
                EnaEarlyOut = CBool(dbrdr.Item("EnaEarlyOut"))
                mvarCycles = CInt(dbrdr.Item("Cycles"))
                NumPlots = CInt(dbrdr.Item("NumPlots"))
                SlideDelay = CSng(dbrdr.Item("SlideDelay"))

            End If

            ' Preconditioning is restored after this test's own values, and then listeners are
            ' told the parameters changed.
            PreConditioning.RestoreParameters(TestID, Setup)
            If bDoStore Then StoreParameters()
            RaiseRestoreParams()
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            ' The early exit above guarantees Dbptr is set, so the connection can always be
            ' checked and closed here.
            If Dbptr.State = ConnectionState.Open Then Dbptr.Close()
        End Try

    End Sub
    ''' <summary>
    ''' The order is: prepare hardware and stress, build the container, sweep the fields, pick the
    ''' fields with the highest noise, grade and log. Finally then restores the field, stress, clamp
    ''' delay, sensors and preamp.
    ''' </summary>
    Public Overrides Sub RunTest()
        Dim NumFields As Short
        Dim CurrentField As Short, FieldIncrement As Single
        Dim sw As New CStopWatchMM

        Dim sw2 As New CStopWatchMM
        Dim TempSng As Single
        Dim ResultContainer As New ResultNet
        Dim Amplitudes() As Single
        Dim oldDefField As Single


        ' Nothing runs while no head is selected.
        If QST.QuasiParameters.CurrentHead = -1 Then Exit Sub

        Try

            sw2.Reset()
            QST.Normalization.InitTest(TestID, -1)
            QST.Normalization.GetAdaptParam(TestID, Setup, "", 0)
            SetSMANTestParams()
            ' TempSng is the end field used only for counting steps; with a fixed field it equals
            ' FromField, so no steps are taken.
            If EnableFixedField Then
                TempSng = mvarFromField
                FieldIncrement = 1
            Else
                TempSng = mvarToField
                FieldIncrement = mvarIncField
            End If
            ' Pumps the message loop until preheating ends, so the test does not start on a
            ' heating head.
            While QST.GetMainModNew.tmrPreHeatEnabled 'wait until done
                System.Windows.Forms.Application.DoEvents()
            End While
            If QST.OptionsParameters.AutoClearResults = True Then ClearResults()

            ' Preamp HV and sensors are switched off for the run, and Finally switches them back
            ' on.
            QST.Hardware.PreampABHV(False)
            SetStatusMessage("Running " & TestIDandSetup)
            QST.Hardware.SensorsEnabled = False
            ' Saved so the default field is restored after the sweep and again in Finally.
            oldDefField = QST.SystemParameters.DefaultField
            'RUN THE PRESTRESS ANNEAL or imager needs to run on TPC. TPC is only run in preconditioning
            PreConditioning.RunStress(1)

            'BEGIN THE TEST 
            sw.Reset()


            UnivInterf.Filter = UnivFilter
            Dim tmp1 As Short = CShort(QST.Hardware.AnalogSwitchMR1)
            Dim tmp2 As Short = CShort(QST.Hardware.AnalogSwitchMR2)
            PreConditioning.RunStress(3)


            ' The oscillator switch follows the synth frequency; a frequency of zero turns it off.
            If QST.SynthBoardParameters.Frequency = 0 Then
                QST.Hardware.OscSwitch = False
            Else
                QST.Hardware.OscSwitch = True
            End If
            SetProperClampDelay(True)
            Popcrn.OperMode = 3
            QST.SynthBoardParameters.GenerateRunSeqNew(Me) 'generate wave's

            ' The step was already copied into FieldIncrement, so both the stored parameter and
            ' FieldIncrement are set here.
            If IncField = 0 Then IncField = 1 : FieldIncrement = 1 'prevent trap when IncField =0 and no QST cal filter is selected

            ' Index of the first field column in Results; the search for the maximum starts here.
            Const NumColumns As Short = 8
            Dim dc As DataColumnCollection = ResultContainer.Data.Columns
            ' The five fixed columns are indexes 0-4, matching row(0)..row(4) in
            ' DoRunNoiseProfileTest; sample columns are added from index 5 on.
            dc.Clear()
            dc.Add("Field (Oe)", GetType(System.Single))
            dc.Add("Time (us)", GetType(System.Single))
            dc.Add("Peak Amplitude (uV)", GetType(System.Single))
            dc.Add("Cycle", GetType(Integer))
            dc.Add("Count", GetType(Integer))
            Dim Incrmt As Single
            ' The step's sign follows the sweep direction; from 250 to -250 with step 25 it is
            ' -25, so the fields go 250, 225, ... -250.
            If ToField > FromField Then Incrmt = Math.Abs(FieldIncrement) Else Incrmt = -Math.Abs(FieldIncrement)
            ResultContainer.Results.Columns.RemoveAt(8)
            ' The container goes into colResults before the sweep, so it is already listed while
            ' the field columns are being filled.
            colResults.Insert(0, ResultContainer)

            ' From -250 to 250 in steps of 25 gives 500 / 25 = 20, so the loop covers 21 fields
            ' including both ends. Math.Floor rounds down, so no field goes past ToField; the
            ' margin of 0.001 step keeps a whole number of steps (0.9 / 0.3 gives 2.9999998 in
            ' Single) from losing its last field. With fixed field on, TempSng equals FromField,
            ' so only one field is run.
            NumFields = CShort(Math.Floor(Math.Abs((TempSng - FromField) / FieldIncrement) + 0.001))
            For CurrentField = 0 To NumFields
                Dim fld As Single = FromField + CurrentField * Incrmt 'the coil field
                ' One Results column per field is added before the run at that field, named like
                ' "Field -250.0".
                ResultContainer.Results.Columns.Add("Field " & fld.ToString("F1"), GetType(System.Single))
                Dim PopCnt As Integer = 0
                DoRunNoiseProfileTest(ResultContainer, fld, PopCnt)
                RaiseNewDataAvailable(colResults.Count, CurrentField + 1, 0, 0)
                ' With 21 fields, progress runs 0, 1/21 ... 20/21, and it is set to 1 after the
                ' loop.
                QST.QstStatus.ProgressDual(Me) = CSng(CurrentField / (NumFields + 1))
                ' An abort stops after the current field; the results collected so far are still
                ' processed, but the plot event and logging are skipped.
                If AbortTest Then Exit For
            Next CurrentField

            ResultContainer.AddParameters(colParameters)
            ResultContainer.AddStressParameters(PreConditioning, PreConditioning.ID)

            QST.QstStatus.ProgressDual(Me) = 1
            QST.QSTHardware.SetFieldNoDelay(0, oldDefField)


            ' Only indexes 1 and 3 are filled, matching the row numbers searched below.
            Amplitudes = New Single(3) {} '0 to 3
            Dim ii As Short 'row index
            Dim JJ As Short 'col index
            Dim maxamp As Single


            With ResultContainer.Results
                ' This relies on the row order of DoRunNoiseProfileTest's AddResult calls: row 0
                ' holds the field, row 1 the average, row 3 the peak.
                For Each ii In New Integer() {1, 3} 'each row
                    maxamp = CSng(.Rows(ii).Item(NumColumns))
                    Dim maxpos As Short = NumColumns
                    For JJ = NumColumns To .Columns.Count - 1 'each col-get the max value along the field
                        ' Uses strict >, so on a tie the earliest field column wins; row 0 of the
                        ' winning column gives the field value.
                        If CSng(.Rows(ii).Item(JJ)) > maxamp Then maxamp = CSng(.Rows(ii).Item(JJ)) : maxpos = JJ
                    Next JJ
                    Amplitudes(ii) = CSng(.Rows(0).Item(maxpos))
                Next ii
            End With
            ResultContainer.CalcStats("Result", 1)
            ResultContainer.AddResult(myNV.AveMaxField, CObj(Amplitudes(1)), 1, False)
            ResultContainer.AddResult(myNV.PeakMaxField, CObj(Amplitudes(3)), 1, False)
            QST.Normalization.AddResultforRecordNET(TestID, Setup, "", ResultContainer)

            QST.GradingParameters.GradeTestNet(CType(Me, clsQSTTestNET), 0) 'test grading
            ' Elapsed milliseconds times 0.001 gives seconds.
            ResultContainer.AddInfo(CType(Me, clsQSTTestNET), sw.ElapsedMilliseconds * 0.001, QST.QuasiParameters.CurInfo)
            RaiseNewInfoAvailable()
            RaiseNewResultsAvailable(New Integer(0) {})
            If Not AbortTest Then
                RaiseEvent LogDigitizerPlots(ResultContainer)
                If QST.QuasiParameters.ProductionMode = False Then QST.QuasiParameters.LogResults(Me, 1, 1, 1, True)
            End If
        Catch EX As Exception
            ExceptionHandler("RunTest", EX, ErrModID)
        Finally


            ' Runs even after an exception or abort, so the coil returns to the saved default
            ' field and the stress gets its code 2.
            QST.QSTHardware.SetFieldNoDelay(0, oldDefField)
            QST.QstStatus.Progress = 0
            PreConditioning.RunStress(2)
            Popcrn.ClampDelay = 0
            QST.Hardware.SensorsEnabled = True
            QST.Hardware.PreampABHV(True)

        End Try
    End Sub
    ''' <summary>
    ''' Must run before StoreParameters or RestoreParameters; it points the preconditioning stress
    ''' at the same database and owner.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)

        MyBase.GenericSetDBase(Dbptr, NewDBase)
        PreConditioning.OwnerSetupNumber = Setup
        PreConditioning.OwnerTestID = TestID
        PreConditioning.SetDBase(NewDBase, Nothing)
    End Sub
    ''' <summary>
    ''' Fills this Setup's row, or adds an empty row when none exists, then writes every parameter
    ''' into it. Brackets quote the column names in the generated SQL. The update is still attempted
    ''' if filling failed, and the connection is closed either way.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Not Dbptr Is Nothing Then
            Dim ds As New DataTable
            Dim Dbda As New OleDbDataAdapter("Select * From NoiseProfile WHERE Setup=" & CStr(Setup), Dbptr)
            Dim Dbcb As New OleDbCommandBuilder(Dbda)
            Dbcb.QuotePrefix = "["
            Dbcb.QuoteSuffix = "]"

            Try
                Dbptr.Open()
                Dbda.UpdateCommand = Dbcb.GetUpdateCommand()
                If Dbda.Fill(ds) = 0 Then
                    ds.Rows.Add() 'just create a empty row to store the values will recreate later
                End If
                ds.Rows(0)("Setup") = Setup
                ds.Rows(0)("Cycles") = Cycles
                ds.Rows(0)("Filter") = UnivFilter
                ds.Rows(0)("MaxErrorCnt") = MaxErrorCnt
                ds.Rows(0)("Threshold") = Threshold
                ds.Rows(0)("FromField") = FromField
                ds.Rows(0)("ToField") = ToField
                ds.Rows(0)("IncField") = IncField
                ds.Rows(0)("EnableFixedField") = EnableFixedField
                ds.Rows(0)("EnaEarlyOut") = EnaEarlyOut
                ds.Rows(0)("SlideDelay") = SlideDelay
                ds.Rows(0)("NumPlots") = NumPlots
            Catch EX As Exception
                ExceptionHandler("StoreParameters", EX, ErrModID)
            End Try
            Try
                Dbda.Update(ds)
                PreConditioning.StoreParametersNew(TestID, Setup)
            Catch EX As Exception
                ExceptionHandler("StoreParameters2", EX, ErrModID)
            Finally
                Dbptr.Close()
            End Try
        End If
    End Sub
    Public Overrides ReadOnly Property TestID() As String
        Get
            TestID = SharedtestID
        End Get
    End Property
    Public Overrides ReadOnly Property TestNotAvailable() As Boolean
        Get
            ' True only when the QST hardware is present and the popcorn or synth board is
            ' missing; without QST hardware the test reports itself as available.
            TestNotAvailable = QST.QSTHardware.Present And (Not (Popcrn.Present) Or Not QST.SynthBoardParameters.Present)
        End Get
    End Property
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        ' Indexes other than 1 to 3 leave cl and LineType as they were passed in.
        Select Case dataColIDX
            Case 1
                cl = Drawing.Color.Red : LineType = 0
            Case 2
                cl = Drawing.Color.Magenta : LineType = 0
            Case 3
                cl = Drawing.Color.Blue : LineType = 1
        End Select

    End Sub
    Public Property CycleDelayDuration As Single = 0

    Public Property TotCurves As Integer
End Class
