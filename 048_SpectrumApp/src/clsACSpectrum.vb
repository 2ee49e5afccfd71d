' Measures an AC noise spectrum from the read channel: RunTest prepares the hardware and a new
' result, and DoRunACSpectrumTest does the measurement. The measurement applies stress and a
' field, optionally writes at a set frequency and current, captures Avg waveforms and averages
' their power spectra through CW. It then converts the average to the selected unit and scale,
' optionally trims it to the filter band, and records peak amplitude, peak frequency and rms.
' Parameters persist per Setup in the myTableName table through the connection given by SetDBase,
' so StoreParameters and RestoreParameters do nothing until SetDBase has run. StoreNorm captures a
' reference spectrum into SpectrumNorm, and ApplyNorm subtracts it from the Spectrum left by the
' last test run, so both must have run before ApplyNorm.
Imports Quasi97.modHardware
Imports CWAnalysisAdaptor.CWAnalysis
Imports System.Runtime.InteropServices
Public Class clsACSpectrum
    Inherits clsQSTTestNET

    Private Const ErrModId As String = "clsACSpectrum: "
    ''' <summary>
    ''' Nothing until SetDBase and again after RemoveRecord; StoreParameters and RestoreParameters
    ''' exit early while it is Nothing.
    ''' </summary>
    Private Dbptr As OleDb.OleDbConnection
    Private myTableName As String = "ACSpectrum"
    Public Shared SharedTestID As String = "AC Spectrum Test"
    ''' <summary>
    ''' The index into this list is the RBW value, so RBW 0 shows "625 kHz" and RBW 7 shows "5 kHz";
    ''' each step down in label goes with a doubling of the 1 &lt;&lt; (RBW + 8) sample count the
    ''' test analyses.
    ''' </summary>
    Public colRBWs As New List(Of String)
    ''' <summary>
    ''' Result names registered through RegisterResults and used as the keys passed to AddResult.
    ''' </summary>
    Public Class NV
        Public rms As String = "RMS (uV)"
        Public PeakAmp As String = "Peak Amp"
        Public PeakF As String = "Peak Freq (MHz)"
        Public Amp As String = "Amp"
        Public Units As String = "Units"
        Public Scaling As String = "Scaling"
    End Class
    Public myNV As New NV
    Private Enum enFieldType
        FieldDC
        FieldAC
    End Enum
    ''' <summary>
    ''' Both stress objects' IDs become the names under which their parameters are added to each
    ''' result.
    ''' </summary>
    Public Stress As New clsStress With {.ID = "Stress"}
    Public PreConditioning As New clsStress With {.ID = "PreConditioning"}
    Public ExactSize As Integer

    Public Property WriteEna As Boolean
    Public Property Filter As Short = 1
    Public Property TrimData As Boolean = False
    Public Property Avg As Short = 1
    ''' <summary>
    ''' Held zero-based here but stored in the database as RBW + 1 and read back minus one.
    ''' </summary>
    Public Property RBW As Short = 0
    Public Property Scaling As Byte = 0
    Public Property Unit As Byte = 0

    Dim mvarWriteCurrent As Single
    Public Property WriteCurrent As Single
        Get
            WriteCurrent = mvarWriteCurrent
        End Get
        Set(ByVal Value As Single)
            ' When validation fails the old value is kept, so a bad stored or typed value never
            ' replaces a good one; the limits come from the current preamp parameters.
            If ValidateItem(Value, qst.CurPreampParameters.WriteCurrentMin, qst.CurPreampParameters.WriteCurrentMax, "AC Spectrum Test: Write Current") = True Then
                mvarWriteCurrent = Value
            End If
        End Set
    End Property

    Dim mvarWriteFreq As Single
    Public Property WriteFreq As Single
        Get
            WriteFreq = mvarWriteFreq
        End Get
        Set(ByVal Value As Single)
            If ValidateItem(Value, 12.5, 400, "AC Spectrum Test: Write Frequency") = True Then
                mvarWriteFreq = Value
            End If
        End Set
    End Property
    Dim mvarField As Single
    Public Property Field As Single
        Get
            Field = mvarField
        End Get
        Set(ByVal Value As Single)
            ' No check here; the range against MaximumField is enforced by Field_Validate when
            ' ValidateTestParameters runs before a test.
            mvarField = Value
        End Set
    End Property

    Dim mvarGain As Short = 1
    Public Property Gain As Short
        Get
            Gain = mvarGain
        End Get
        Set(ByVal Value As Short)
            If ValidateItem(Value, 0, 2, "ACSpectrum: Gain") = True Then
                ' Setting Gain pushes the selection to the hardware at once, not at test time.
                Popcrn.GainSelect = Value
                mvarGain = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Bin spacing returned by AutoPowerSpectrum; bin ij sits at dF * ij, and dividing by 1,000,000
    ''' gives the values written to the "Freq (MHz)" column.
    ''' </summary>
    Private dF As Double
    ''' <summary>
    ''' Overwritten on every averaging pass, so after a run it holds the last single capture, not
    ''' the average; ApplyNorm reads it.
    ''' </summary>
    Private Spectrum() As Double
    Private SpectrumNorm() As Double
    Private xvals() As Single
    Private yvals() As Single
    Private events(,) As Integer

    Public Function Field_Validate(ByVal vData As Single) As Boolean
        ' Accepts a field of either polarity up to the system maximum.
        Field_Validate = ValidateItem(vData, -qst.SystemParameters.MaximumField, qst.SystemParameters.MaximumField, "AC Noise Test: Field")
    End Function
    Public Function Avg_Validate(ByVal vData As Short) As Boolean
        Avg_Validate = ValidateItem(vData, 1, 100, "AC Spectrum Test: Avg")
    End Function


    Public Sub StoreNorm()
        Try
            Dim FreqSamplingRate As Double
            ' Sensors stay off during the reference capture; the line after the Try turns them
            ' back on even when the capture throws.
            qst.Hardware.SensorsEnabled = False
            qst.SynthBoardParameters.GenerateDigitizeSequence(500)
            qst.SynthBoardParameters.RunSequence(1)
            ' The arrays are cut to one element before each capture so the capture routine sizes
            ' them itself.
            ReDim xvals(0) : ReDim yvals(0)
            ReDim events(1, 0)
            Popcrn.CaptureWaveformRaw(xvals, yvals, events, ExactSize, 3)
            ' ReDim Preserve fixes the record at 65536 points, truncating a longer capture or
            ' padding a shorter one with zeros.
            ReDim Preserve xvals(65535) : ReDim Preserve yvals(65535)
            FreqSamplingRate = 0.000001 * qst.Popcorn2Parameters.SamplingRate
            ' The reference power spectrum goes to SpectrumNorm, which ApplyNorm later subtracts.
            CW.AutoPowerSpectrum(DoubleArray(yvals), FreqSamplingRate, SpectrumNorm, dF)
        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModId)
        End Try
        qst.Hardware.SensorsEnabled = True
    End Sub

    Private Sub DoRunACSpectrumTest(ByRef rslt As ResultNet)
        Dim Noise() As Double = Nothing
        Dim TotSpectr() As Double = Nothing
        Dim FreqSamplingRate As Double
        Dim FilteredData() As Double = Nothing
        Dim Fstart, FStop As Single
        Dim ij As Integer
        Dim PeakAmp As Double
        Dim minAmpIDX As Integer
        Dim minAmp As Double
        Dim PeakAmpIDX As Integer
        Dim rms As Double
        Dim ReadField As Single
        Dim TempYVals() As Double
        Dim ValidIDX As Short
        Try

            ' The field read here is put back in the Finally block even if the test fails.
            ReadField = qst.QSTHardware.GetField(0)
            Stress.RunStress(3)
            qst.QSTHardware.SetField(0, mvarField)
            ' USES write should be generated with exact numbers of cycles
            If WriteEna = True Then
                qst.SynthBoardParameters.Frequency = WriteFreq
                qst.QSTHardware.PrWriteCurrent = WriteCurrent
            End If
            qst.SynthBoardParameters.EnabWriteClock = True

            If qst.Popcorn2Parameters.Present = False Then
                ' The record must hold the 100 skipped leading samples plus 1 << (RBW + 8)
                ' analysed ones; without Popcorn2, RBW 0 gives 25 + (100 + 256) / 160 = 27.225 as
                ' the duration.
                qst.SynthBoardParameters.GenerateWriteReadDurationNew((25 + (100 + (1 << (RBW + 8))) / 160), 1, WriteEna)
            Else
                qst.SynthBoardParameters.GenerateWriteReadDurationNew((((100 + (1 << (RBW + 8))) / qst.Popcorn2Parameters.SamplingRate) + 0.2), 1, WriteEna)
            End If
            ' Each pass runs the sequence and waits for its length, converted from microseconds to
            ' milliseconds, plus IOHoldOffTimeMS before capturing.
            For ij = 1 To Avg
                qst.SynthBoardParameters.RunSequence(1)
                Threading.Thread.Sleep(qst.SynthBoardParameters.SequenceTime_uS / 1000 + IOHoldOffTimeMS)

                ReDim xvals(0) : ReDim yvals(0)
                ReDim events(1, 0)
                Popcrn.CaptureWaveformNew(xvals, yvals, events, ExactSize, 3, Me)
                FreqSamplingRate = 1 / (1000000 * qst.Popcorn2Parameters.SamplingRate)
                ' Err.Raise throws into the Catch below, abandoning the remaining passes and the
                ' result values.
                If UBound(yvals) < (1 << (RBW + 8)) Then Err.Raise(1001, , "Numer of Data Points " & UBound(yvals) & " is less then number required for selected RBW " & (1 << (RBW + 8)))
                ' Keeps 1 << (RBW + 8) samples starting at index 100, e.g. 256 samples for RBW 0
                ' and 32768 for RBW 7.
                TempYVals = CW.Subset1D(DoubleArray(yvals), 100, 1 << (RBW + 8))
                ' No window is applied; Fstart and FStop returned here feed the unit conversion
                ' below.
                CW.ScaledWindow(TempYVals, CWAnalysisAdaptor.CWAnalysis.WindowType.None, FilteredData, Fstart, FStop)

                CW.AutoPowerSpectrum(FilteredData, FreqSamplingRate, Spectrum, dF)
                ' The first pass seeds the total and later passes add their spectra bin by bin.
                If ij = 1 Then
                    TotSpectr = Spectrum
                Else
                    TotSpectr = CW.AddArray(Spectrum, TotSpectr)
                End If
            Next
            ' Scales the summed power by 1 / Avg to give the mean; with Avg 4 each bin is
            ' multiplied by 0.25.
            TotSpectr = CW.LinEvArray(TotSpectr, 1 / Avg, 0)
            ' Rms is the square root of the summed averaged power bins, taken before any unit
            ' scaling, so it does not depend on Unit.
            rms = Math.Sqrt(CW.SumArray(TotSpectr))

            ' Only units 4 to 7 get the extra factor of 1,000,000 before conversion.
            Select Case Unit
                Case 4, 5, 6, 7
                    TotSpectr = CW.LinEvArray(TotSpectr, 1000000, 0)
            End Select
            CW.SpectrumUnitConversion(TotSpectr, eSpectType.AmplitudeSpectrum, Scaling, Unit, dF, Fstart, FStop, Noise)
            ReDim xvals(UBound(Noise))
            ReDim yvals(UBound(Noise))
            ' In the loop below FStop acts as the lower bound and Fstart as the upper bound;
            ' without trimming, -1 and 1,000,000 keep every bin from 0 up.
            If TrimData = True Then
                FStop = Single.Parse(UnivInterf.GetFilterRange(Filter, 0))
                Fstart = Single.Parse(UnivInterf.GetFilterRange(Filter, 1))
            Else
                FStop = -1
                Fstart = 1000000
            End If
            With rslt.Data.Rows
                ValidIDX = 0
                .Clear()
                For ij = 0 To UBound(Noise)
                    ' With dF 100000, bin 30 lies at 3 MHz and is kept when 3 >= FStop; the first
                    ' bin above Fstart is still added before the loop exits.
                    If dF / 1000000 * ij >= FStop Then
                        xvals(ValidIDX) = dF / 1000000 * ij : yvals(ValidIDX) = Noise(ij)
                        ValidIDX += 1
                        .Add(xvals(ValidIDX - 1), yvals(ValidIDX - 1))
                    End If
                    If dF / 1000000 * ij > Fstart Then Exit For
                Next
                ' Shrinks both arrays to the points actually kept, so the peak search sees only
                ' the trimmed band.
                ReDim Preserve xvals(ValidIDX - 1) : ReDim Preserve yvals(ValidIDX - 1)
            End With
            ' PeakAmpIDX indexes the trimmed arrays, so xvals(PeakAmpIDX) is the peak's frequency
            ' in MHz.
            CW.MaxMin1D(DoubleArray(yvals), PeakAmp, PeakAmpIDX, minAmp, minAmpIDX, 0, -1)

            RaiseNewDataAvailable(colResults.Count, 1, -1, 0)
            rslt.CalcStats("Data", 1)
            rslt.AddResult(myNV.PeakAmp, PeakAmp, 1, False)
            rslt.AddResult(myNV.PeakF, xvals(PeakAmpIDX), 1, False)
            rslt.AddResult(myNV.rms, rms, 1, False)
            ' Unit and scale are stored as their display strings, not as their numeric codes.
            rslt.AddResult(myNV.Units, GUnits(Unit), 1, False)
            rslt.AddResult(myNV.Scaling, GScales(Scaling), 1, False)
        Catch ex As Exception
            ExceptionHandler("DoRunACSpectrumTest", ex, ErrModId)
        Finally
            ' Runs on success and failure alike, restoring the field read at the start and
            ' clearing progress.
            qst.QSTHardware.SetField(0, ReadField)
            qst.QstStatus.Progress = 0
        End Try
    End Sub

    Public Sub ApplyNorm()
        Try
            Dim Noise() As Double = Nothing
            Dim FStop, Fstart As Single
            ' Build Diff Noise
            CW.SpectrumUnitConversion(Spectrum, eSpectType.AmplitudeSpectrum, eScaleMode.RMSScale, eDispUnit.uV, dF, FStop, Fstart, Noise)
            ' Requires StoreNorm to have filled SpectrumNorm and a test run to have filled
            ' Spectrum.
            Noise = CW.SubArray(Noise, SpectrumNorm)
            ReDim xvals(UBound(Noise))
            ReDim yvals(UBound(Noise))
            ' Rebuilds the plot arrays over every bin without trimming; the result rows are left
            ' unchanged.
            For ij As Integer = 0 To UBound(Noise)
                xvals(ij) = dF / 1000000 * ij : yvals(ij) = Noise(ij)
            Next

        Catch ex As Exception
            ExceptionHandler("ApplyNorm:RunTest", ex, ErrModId)
        End Try
    End Sub

    Public Function ValidateTestParameters() As Boolean
        ' Field is checked only when Avg passes, so at most one validation message appears.
        ValidateTestParameters = Avg_Validate(Avg)
        If ValidateTestParameters = True Then ValidateTestParameters = Field_Validate(mvarField)
    End Function

    Public Sub SetACSpectrumParams()
        qst.SynthBoardParameters.AmpQualify = AmpQualify
        qst.SynthBoardParameters.RateQualify = RateQualify
    End Sub

    Public Sub New()
        Try
            colRBWs.Clear()
            ' The order of these labels defines the RBW index used by rbwStr and by the sample
            ' count.
            colRBWs.Add("625 kHz") : colRBWs.Add("312 kHz") : colRBWs.Add("156 kHz")
            colRBWs.Add("78 kHz") : colRBWs.Add("39 kHz") : colRBWs.Add("19 kHz")
            colRBWs.Add("10 kHz") : colRBWs.Add("5 kHz")
            ' Each second argument is the name of a property of this class that the parameter is
            ' bound to.
            colParameters.Add(New clsTestParam("Average", "Avg", Me, Avg.GetType, False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Scale", "Scaling", Me, Scaling.GetType, True, True, Nothing, AddressOf GScalesStr))
            colParameters.Add(New clsTestParam("Unit", "Unit", Me, Unit.GetType, True, True, Nothing, AddressOf GUnitsStr))
            colParameters.Add(New clsTestParam("Filter", "Filter", Me, Filter.GetType, True, True, Nothing, AddressOf GFilterStr))
            colParameters.Add(New clsTestParam("Field (Oe)", "Field", Me, Field.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Write Frequency (MHz)", "WriteFreq", Me, WriteFreq.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Write ON", "WriteEna", Me, WriteEna.GetType, False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("RBW (kHz)", "RBW", Me, RBW.GetType, True, True, Nothing, AddressOf rbwStr))
            colParameters.Add(New clsTestParam("Write Current (mA)", "WriteCurrent", Me, WriteCurrent.GetType, True, True, Nothing, Nothing))

            RegisterResults(myNV)
            RequiredChannelInterface = {"iACChannel"}
        Catch ex As Exception
            ExceptionHandler("new", ex, ErrModId)
        End Try
    End Sub
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        ' Ridx is treated as one-based: Ridx 1 takes colour 0, and the Mod wraps past the palette
        ' length.
        cl = VividColors((Ridx - 1) Mod VividColors.Length)
        LineType = 0
    End Sub

    Public Function GFilterStr(ByVal v) As String
        GFilterStr = grdFilt(v)
    End Function
    Public Function rbwStr(ByVal v) As String
        ' RBW values outside 0 to 7 raise an index error here.
        rbwStr = colRBWs(v)
    End Function

    Public Overloads Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        CheckRecords = GenericCheckRecords(NewDBase, myTableName)
    End Function

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub
#Region "Run Time functions"
    Public Overrides ReadOnly Property ContainsGraph As Short
        Get
            ContainsGraph = -1
        End Get
    End Property
    Public Overrides ReadOnly Property ContainsResultPerCycle As Boolean
        Get
            ContainsResultPerCycle = True
        End Get
    End Property
    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            DualChannelCapable = False
        End Get
    End Property
    Public Overrides ReadOnly Property FeatureVector As UInteger
        Get
            FeatureVector = 23
        End Get
    End Property
    Public Overrides Sub RemoveRecord()
        ' Clears the connection afterwards, so Store and Restore do nothing until SetDBase is
        ' called again.
        GenericRemoveRecord(Dbptr, myTableName)
        If Not Stress Is Nothing Then Call Stress.DeleteStressFromDB()
        If Not PreConditioning Is Nothing Then Call PreConditioning.DeleteStressFromDB()
        Dbptr = Nothing
    End Sub
    Public Overrides Sub RestoreParameters()
        If Dbptr Is Nothing Then Exit Sub
        Dim rstr As OleDb.OleDbDataReader
        Dim comm As OleDb.OleDbCommand
        Dim comm2 As OleDb.OleDbCommand
        Try
            Dbptr.Open()
            comm = New OleDb.OleDbCommand("SELECT * FROM " & myTableName & " WHERE Setup=" & Setup)
            comm.Connection = Dbptr
            comm.ExecuteScalar()
            rstr = comm.ExecuteReader
            ' With no row for this Setup, a row holding only Setup is inserted and re-read, so the
            ' other columns take database defaults.
            If rstr.Read() = False Then
                rstr.Close()
                comm2 = New OleDb.OleDbCommand("INSERT INTO " & myTableName & " (Setup) VALUES (" & Setup & ")", Dbptr)
                comm2.ExecuteNonQuery()
                comm.ExecuteNonQuery()
                rstr = comm.ExecuteReader() : rstr.Read()
            End If
            ' Each assignment goes through the property setter, so a stored value outside the
            ' validated range leaves the earlier value in place.
            If rstr Is Nothing = False Then Filter = rstr("Filter")
            If rstr Is Nothing = False Then WriteFreq = rstr("WriteFreq")
            If rstr Is Nothing = False Then WriteCurrent = rstr("WriteCurrent")
            If rstr Is Nothing = False Then WriteEna = rstr("WriteEnab")
            If rstr Is Nothing = False Then Avg = rstr("Avg")
            ' Stored one-based; see StoreParameters.
            If rstr Is Nothing = False Then RBW = rstr("RBW") - 1S
            If rstr Is Nothing = False Then Scaling = rstr("Scale")
            If rstr Is Nothing = False Then Unit = rstr("Unit")
            If rstr Is Nothing = False Then Field = rstr("Field")
            If rstr Is Nothing = False Then TrimData = rstr("TrimToFilterSelection")
            RaiseRestoreParams()
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModId)
        Finally
            If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
        End Try
    End Sub
    Public Overrides Sub RunTest()
        Dim oNewResult As New ResultNet
        Dim OrigWriteFreq As Single
        Dim OriginCurrent As Single
        Dim swContextPopAmp As New CStopWatchMM
        ' Defaults are saved here so the Finally block can restore them when WriteEna was on.
        OrigWriteFreq = qst.SystemParameters.DefaultWriteFrequency
        OriginCurrent = qst.SystemParameters.DefaultWriteCurrent
        Try
            With oNewResult.Data.Columns
                .Clear()
                .Add("Freq (MHz)")
                .Add("Amp")
            End With
            ' An Exit Sub inside the Try still runs the Finally block, so stresses and sensors are
            ' handled on early exits too.
            If qst.QuasiParameters.CurrentHead = -1 Then Exit Sub
            If ValidateTestParameters() = False Then Exit Sub
            qst.Normalization.InitTest(TestID, -1)
            qst.Normalization.GetAdaptParam(TestID, Setup, "", 0)
            If qst.OptionsParameters.AutoClearResults Then ClearResults(False)
            ' Pumps window messages until the preheat timer is off, blocking the test until then.
            While qst.GetMainModNew.tmrPreHeatEnabled : System.Windows.Forms.Application.DoEvents() : End While
            qst.Hardware.SensorsEnabled = False : qst.Hardware.PreampABHV(False)
            SetStatusMessage("Running " & TestID)
            Stress.RunStress(1)
            PreConditioning.RunStress(1)
            oNewResult.AddParameters(colParameters)
            oNewResult.AddStressParameters(Stress, Stress.ID)
            oNewResult.AddStressParameters(PreConditioning, PreConditioning.ID)
            swContextPopAmp.Reset()

            ' The newest result goes to index 0, which is why RaiseNewResultsAvailable is passed
            ' {0}.
            colResults.Insert(0, oNewResult)
            PreConditioning.RunStress(enStressSequence.AfterTest)

            UnivInterf.Filter = Filter
            Popcrn.RateThreshold = Popcrn.RateThresholdMax
            Popcrn.MultiEventsPerCycle = False
            ' NoWrite is simply Not WriteEna.
            Call SetProperClampDelay(NoWrite)
            Popcrn.OperMode = 1
            ' DoRunACSpectrumTest catches its own errors, so grading and logging below still run
            ' on a failed measurement.
            DoRunACSpectrumTest(oNewResult)
            qst.Normalization.AddResultforRecordNET(TestID, Setup, "", oNewResult)
            qst.GradingParameters.GradeTestNet(Me, 0)
            oNewResult.AddInfo(Me, swContextPopAmp.ElapsedMilliseconds / 1000, qst.QuasiParameters.CurInfo)
            Call RaiseNewResultsAvailable(New Integer() {0}) : Call RaiseNewInfoAvailable()
            ' Results are logged only when the test was not aborted and production mode is off.
            If Not qst.QuasiParameters.AbortTest AndAlso Not qst.QuasiParameters.ProductionMode Then qst.QuasiParameters.LogResults(Me, 1, 1, 1, True)
            qst.Hardware.PreampABHV(True)
        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModId)
        Finally
            Stress.RunStress(enStressSequence.AfterNTests)
            PreConditioning.RunStress(enStressSequence.AfterNTests)
            Popcrn.ClampDelay = 0
            ' Every statement after Then belongs to the single-line If, so all four restores
            ' happen only when WriteEna is on.
            If WriteEna Then qst.SynthBoardParameters.Frequency = OrigWriteFreq : qst.QSTHardware.PrWriteCurrent = OriginCurrent : qst.QSTHardware.OscSwitch = False : qst.QSTHardware.PrWrRdMode = 1
            qst.Hardware.SensorsEnabled = True
        End Try
    End Sub
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
            ' Must run before StoreParameters or RestoreParameters; the stresses get this test's
            ' Setup and ID so their records are keyed to it.
            GenericSetDBase(Dbptr, NewDBase)
            Stress.OwnerSetupNumber = Setup : Stress.OwnerTestID = TestID
            Call Stress.SetDBase(NewDBase, Nothing)
            PreConditioning.OwnerSetupNumber = Setup : PreConditioning.OwnerTestID = TestID
            Call PreConditioning.SetDBase(NewDBase, Nothing)

        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModId)
        End Try
    End Sub
    Public Overrides Sub StoreParameters()
        If Dbptr Is Nothing Then Exit Sub
        Dim MyTable As New DataTable
        Dim DBAdapter As New OleDb.OleDbDataAdapter("SELECT * FROM " & myTableName & " WHERE Setup=" & Setup, Dbptr)
        Dim Cbuilder As New OleDb.OleDbCommandBuilder(DBAdapter)
        ' Brackets quote the column names in the generated commands.
        Cbuilder.QuotePrefix = "[" : Cbuilder.QuoteSuffix = "]"
        Try
            Dbptr.Open()
            DBAdapter.UpdateCommand = Cbuilder.GetUpdateCommand
            ' If no row exists a blank one is added; Update then inserts it through the builder's
            ' generated insert command instead of updating.
            If DBAdapter.Fill(MyTable) = 0 Then MyTable.Rows.Add()
            MyTable.Rows(0).Item("Setup") = Setup
            MyTable.Rows(0).Item("Filter") = Filter
            MyTable.Rows(0).Item("WriteFreq") = WriteFreq
            MyTable.Rows(0).Item("WriteCurrent") = WriteCurrent
            MyTable.Rows(0).Item("WriteEnab") = WriteEna
            MyTable.Rows(0).Item("Avg") = Avg
            MyTable.Rows(0).Item("RBW") = RBW + 1
            MyTable.Rows(0).Item("Scale") = Scaling
            MyTable.Rows(0).Item("Unit") = Unit
            MyTable.Rows(0).Item("Field") = Field
            MyTable.Rows(0).Item("TrimToFilterSelection") = TrimData
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModId)
        End Try
        ' Runs even when filling the table failed, so the stress parameters are still stored.
        Try
            Call DBAdapter.Update(MyTable)
            Call Stress.StoreParametersNew(TestID, Setup)
            Call PreConditioning.StoreParametersNew(TestID, Setup)
        Catch ex As Exception
            ExceptionHandler("StoreParameters2", ex, ErrModId)
        Finally
            Dbptr.Close()
        End Try
    End Sub

    Public Overrides ReadOnly Property TestID() As String
        Get
            TestID = SharedTestID
        End Get
    End Property

#End Region
    Public Property AcquireDuringDelay As Boolean
    Public Property AmpQualDelay As Single
    Public Property CycleDelayDuration As Single
    Public Property Threshold As Single
    ''' <summary>
    ''' Derived from WriteEna; the setter ignores assigned values.
    ''' </summary>
    Public Property NoWrite As Boolean
        Get
            NoWrite = Not WriteEna
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public Property DelayDuration As Single
    Public Property WriteDuration As Single
    Public Property ReadDuration As Single = 400
    Public Property BiasOnDuringWrite As Boolean = True
    Public Property RateQualify As Boolean = False
    Public Property AmpQualify As Boolean = True
    Public Property TotCurves As Integer = 0

    Public Overrides ReadOnly Property TestNotAvailable As Boolean
        Get
            ' Unavailable only when QST hardware is present but either the Popcorn or the synth
            ' board is missing.
            TestNotAvailable = qst.QSTHardware.Present And (Not Popcrn.Present Or Not qst.SynthBoardParameters.Present)
        End Get
    End Property

End Class
