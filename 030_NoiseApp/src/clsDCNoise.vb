' Runs a DC noise measurement on the tester hardware. It first reads a baseline amplitude at the
' field present before the test, then applies the test Field, captures Samples amplitude points at
' the chosen sampling rate, subtracts the baseline, and stores mean, min, max, range, RMS and
' ratio statistics plus a time/amplitude table in a ResultNet. Samples, Field and SampRate are
' checked through ValidateTestParameter and saved per Setup in the DCNoise table; StoreParameters
' and RestoreParameters do nothing until SetDBase has set the connection. RunTest saves the field
' and MR channel before changing them and restores both in its Finally block.
Option Explicit On

Imports Quasi97

Public Class clsDCNoise
    Inherits clsQSTTestNET
    Public Shared SharedTestID As String = "DC Noise"

    ' Arrays for storing results of each head
    Dim BaseAmp(1) As Single
    Dim BiasCurrent(1) As Single

    ''' <summary>
    ''' RunTest calls RunStress with 1 before saving hardware state, 3 right after, and 2 in
    ''' Finally; the stress settings are stored and restored with this test's Setup.
    ''' </summary>
    Public Stress As New clsStress With {.ID = "Stress"}
    ''' <summary>
    ''' When True, RunTest also adds Skewness, Kurtosis and KSL results; persisted in the DCNoise
    ''' table.
    ''' </summary>
    Public DistributionAnalysis As Boolean = False

    ''' <summary>
    ''' Defaults used until RestoreParameters reads stored values.
    ''' </summary>
    Dim mvarSamples As Integer = 1000
    Dim mvarField As Single = 100


    ''' <summary>
    ''' Result names passed to RegisterResults; each string is also the key given to AddResult in
    ''' RunTest.
    ''' </summary>
    Private Class NV
        Public Amp As String = "Amp (uV)"
        Public Bias As String = "Bias Current (mA)"
        Public Rms As String = "Amp RMS (uV)"
        Public Skew As String = "Skewness"
        Public Kurt As String = "Kurtosis"
        Public ksl As String = "KSL"
    End Class

    Dim myNV As New NV
    ''' <summary>
    ''' Capture buffer for TCSplitCaptureWaveform, sized (1, mvarSamples + 2, 1) on each run outside
    ''' dual channel mode.
    ''' </summary>
    Dim f(,,) As Single

    Public Sub New()
        MyBase.New()
        Me.RegisterResults(myNV)
        ' Field and Samples are registered as editable; SampRate is registered with SampRateConv
        ' so its index is shown as a rate label.
        Me.colParameters.Add(New Quasi97.clsTestParam("Field", "Field", Me, mvarField.GetType, True, True, Nothing, Nothing))
        Me.colParameters.Add(New Quasi97.clsTestParam("Samples", "Samples", Me, Samples.GetType, True, True, Nothing, Nothing))
        Me.colParameters.Add(New Quasi97.clsTestParam("Sampling Rate", "SampRate", Me, SampRate.GetType, False, False, Nothing, AddressOf SampRateConv))
        Me.RequiredChannelInterface = {"iResChannel"}
    End Sub
    Public Property DisablePreField As Boolean
    Public Property SampRate As Short = 0
    ''' <summary>
    ''' Sample period in ms for each SampRate index, parallel to samprates: index 0 gives 0.0064 ms
    ''' (1 / 0.0064 ms is about 156 kHz) and index 6 gives 1.0 ms (1 kHz).
    ''' </summary>
    Dim SampPeriods() As Single = {0.0064F, 0.016F, 0.033F, 0.066F, 0.1F, 0.2F, 1.0F}

    Public Property Field() As Single
        Get
            Return mvarField
        End Get
        Set(ByVal value As Single)
            ' An out-of-range value is dropped silently and the previous Field is kept.
            If ValidateTestParameter("Field", value) Then mvarField = value
        End Set
    End Property

    Public Property Samples() As Integer
        Get
            Return mvarSamples
        End Get
        Set(ByVal value As Integer)
            If ValidateTestParameter("Samples", value) Then mvarSamples = value
        End Set
    End Property

    ''' <summary>
    ''' Rechecks the stored values because the Field limit depends on MaximumField, which can change
    ''' after the value was set; RunTest exits without a result if either fails.
    ''' </summary>
    Public Function ValidateTestParameters() As Boolean
        Return Me.ValidateTestParameter("Field", mvarField) AndAlso
               Me.ValidateTestParameter("Samples", mvarSamples)
    End Function

    Private Function SampRateConv(ByVal v As Object) As String
        ' SampRate is used directly as an index, so a value outside 0 to 6 raises an exception
        ' here.
        Return samprates(CInt(v))
    End Function

    Public samprates() As String = {"156 kHz", "60 kHz", "30 kHz", "15 kHz", "10 kHz", "5 kHz", "1 kHz"}

    Dim Dbptr As OleDb.OleDbConnection
    Const ErrModID As String = "clsDCNoise: "
    Const TableName As String = "DCNoise"

    Public Overrides Sub RunTest()
        Dim i As Short, mxhead As Short, mihead As Short
        Dim result() As Double, samples() As Double

        Dim r As ResultNet
        Dim rms As Double, range As Double, minv As Double, maxv As Double
        Dim ErrMsg As String
        Dim lmin As Integer, lmax As Integer, avg As Double, m As Double, k As Double, rmsnorm As Double
        Dim pfieldS As Single
        Dim savMRChannel As Short
        Dim hwSaved As Boolean = False
        Dim hdxSig As Short
        Dim sw As New CStopWatchMM

        'IMPORTANT - Do not add code between this line and the "Try" clause at the end or error handling won't work!
        If QST.QuasiParameters.CurrentHead = -1 Then Exit Sub

        Try
            QST.Normalization.InitTest(TestID, -1)
            QST.Normalization.GetAdaptParam(TestID, Setup, "", 0)
            If ValidateTestParameters() = False Then Exit Sub
            sw.Reset()
            ' A negative amplifier gain inverts the polarity flag passed to HReadAmpDual,
            ' TCSplitSelectInput and TCSplitScaleWaveform.
            Dim ReverseAmpGain As Boolean = (QST.SystemParameters.AmpGain < 0)

            Dim DoBothChannels As Boolean
            ' The second head is read only when both-channel capture is requested outside dual
            ' channel mode, and never on the HSA configuration.
            DoBothChannels = QST.QuasiParameters.CaptureBothChannels And Not QST.Hardware.DualChanMode
            If QST.SystemParameters.TesterConfig = CONFIGHSA Then DoBothChannels = False

            ' In dual channel mode the baselines from the previous run are kept and subtracted
            ' again.
            If QST.QSTHardware.DualChanMode = False Then
                BaseAmp(0) = 0
                BaseAmp(1) = 0
            End If
            ' mxhead is the head on the current MR channel and mihead the other; any other channel
            ' value leaves both at 0.
            Select Case QST.QSTHardware.MRChannel
                Case MR1
                    mxhead = 0
                    mihead = 1
                Case MR2
                    mxhead = 1
                    mihead = 0
            End Select

            If QST.OptionsParameters.AutoClearResults Then ClearResults(False)

            Stress.RunStress(1)
            ' Field before the test, used to take the baseline and restored in Finally.
            pfieldS = QST.Hardware.GetField(0)

            savMRChannel = QST.Hardware.MRChannel
            ' Marks pfieldS and savMRChannel as valid so Finally restores hardware only after this
            ' point.
            hwSaved = True
            Stress.RunStress(3)
            ' Waits for the preheat timer to stop while keeping the UI responsive.
            Do While QST.GetMainModNew.tmrPreHeatEnabled
                System.Windows.Forms.Application.DoEvents()
            Loop

            ErrMsg = "Running " + TestIDandSetup
            SetStatusMessage(ErrMsg)
            QST.QstStatus.Progress = 0

            If Not QST.Hardware.DualChanMode Then
                If QST.CurPreampParameters.CurrentSense = CurrentSenseMode.eHISweep Then
                    ' In eHISweep mode the bias is GetBias divided by the HReadRes reading instead
                    ' of GetBias alone.
                    BiasCurrent(mxhead) = (QST.QSTHardware.GetBias(mxhead) / QST.QSTHardware.HReadRes(mxhead, 10, 0, 0, 0, 0, 0))
                    If DoBothChannels Then BiasCurrent(mihead) = (QST.QSTHardware.GetBias(mihead) / QST.Hardware.HReadRes(mihead, 10, 0, 0, 0, 0, 0))
                Else
                    BiasCurrent(mxhead) = QST.QSTHardware.GetBias(mxhead)
                    If DoBothChannels Then BiasCurrent(mihead) = QST.QSTHardware.GetBias(mihead)     ' Already in mA
                End If
            End If
            QST.QSTHardware.ADCSaturatedFlag = False

            ' The baseline amplitude is taken at the pre-test field, not at the test Field.
            QST.Hardware.SetField(0, pfieldS)

            Dim Amp(1) As Double
            If Not QST.Hardware.DualChanMode Then
                QST.QSTHardware.AdjustOffsetSmart(2, False)
                QST.QSTHardware.HReadAmpDual(100, Amp(0), Amp(1), Not ReverseAmpGain)
                ' Scaled by 1e6 to match the uV results; for example, a reading of 0.000025
                ' becomes 25.
                BaseAmp(mxhead) = CSng(Amp(mxhead) * 1000000)
                BaseAmp(mihead) = CSng(Amp(mihead) * 1000000)
            End If

            QST.Hardware.MRChannel = savMRChannel
            If QST.Hardware.TesterConfig <> CONFIGHSA Then QST.Hardware.MRChannel = MR1MR2

            ' With DisablePreField set, the test field is not applied here, although GenerateLevel
            ' still receives mvarField.
            If DisablePreField = False And Not QST.Hardware.DualChanMode Then
                QST.Hardware.SetField(0, mvarField)
            End If

            r = New Quasi97.ResultNet
            r.AddParameters(Me.colParameters)
            r.AddStressParameters(Stress, Stress.ID)

            ' Array f is dimensioned to include 1/2 primages, mvarSamples signals, and 1 more because the
            ' CaptureWaveform Function only fills the array up to the length of the longest signal.
            If Not QST.Hardware.DualChanMode Then ReDim f(1, mvarSamples + 2, 1)
            ' Creates results row 0, which the positional writes below fill.
            r.AddResult(myNV.Amp, 0, 1, False)
            SetSampleRate(SampRate, r)
            ' This local array hides the Samples property inside RunTest, so the sample count is
            ' read from mvarSamples.
            ReDim samples(0)

            ' Generates mvarSamples + 1 points at the test field, using the field polarity of the
            ' current head.
            QST.QSTHardware.GenerateLevel(samples, mvarSamples + 1, mvarField, QST.QuasiParameters.GetFieldPolarity(QST.QuasiParameters.CurrentHead))

            If Not QST.QSTHardware.DualChanMode Then
                QST.QSTHardware.TCSplitSelectInput(Not ReverseAmpGain)  'SelectInput Output1
                ' Capture begins at the first point after the prime section.
                hdxSig = CShort(QST.PatGenBoardParameters.SampleCounter + 1)   'first data point following prime
                QST.QSTHardware.TCSplitCaptureWaveform(f, 1, hdxSig)
                QST.QSTHardware.TCSplitScaleWaveform(f, 0, Not ReverseAmpGain)
            End If
            QST.Hardware.MRChannel = savMRChannel

            ReDim result(0)

            ' Data in result starts at index 1; every loop below skips index 0.
            QST.QSTHardware.ExtractPulseByChannel(result, 0, f, savMRChannel)

            ' Removes the baseline; for example, a raw 30 uV with a 25 uV baseline becomes 5 uV.
            For i = 1 To mvarSamples
                result(i) = result(i) - BaseAmp(mxhead)
            Next

            ' A single pass builds the sum and tracks the indices of the minimum and maximum; on
            ' ties the earliest index is kept.
            lmin = 1
            lmax = 1
            m = result(1)
            For i = 2 To mvarSamples
                m += result(i)
                If result(i) < result(lmin) Then
                    lmin = i
                End If

                If result(i) > result(lmax) Then
                    lmax = i
                End If
            Next
            m = m / (mvarSamples)

            minv = result(lmin)
            maxv = result(lmax)
            ' rms is the deviation about the mean and rmsnorm the RMS about zero, both divided by
            ' N; for samples 1 and 3, m = 2, rms = 1 and rmsnorm = 2.236.
            rms = 0
            For i = 1 To mvarSamples
                rms += (result(i) - m) ^ 2
            Next
            rms = Math.Sqrt(rms / (mvarSamples))

            rmsnorm = 0
            For i = 1 To mvarSamples
                rmsnorm += result(i) ^ 2
            Next
            rmsnorm = Math.Sqrt(rmsnorm / mvarSamples)
            range = maxv - minv
            ' Both ratios divide by the mean; a zero mean gives Infinity or NaN in Double
            ' arithmetic rather than an exception.
            k = rms / m
            avg = range / m

            ' Cells are written by column position, so these indices must match the row layout
            ' created by AddResult for myNV.Amp.
            r.Results.Rows(0).Item(1) = Math.Round(m, 3)
            r.Results.Rows(0).Item(3) = Math.Round(minv, 3)
            r.Results.Rows(0).Item(2) = Math.Round(maxv, 3)
            r.Results.Rows(0).Item(4) = Math.Round(range, 3)
            r.Results.Rows(0).Item(5) = Math.Round(rms, 3)
            r.Results.Rows(0).Item(6) = Math.Round(k, 3)
            r.Results.Rows(0).Item(7) = Math.Round(avg, 3)
            r.AddResult(myNV.Rms, Math.Round(rmsnorm, 3), 1, False)


            ' The data table is rebuilt on each run with time = (i + 1) × period; for SampRate 0
            ' the third point is at 0.0192 ms.
            Dim t As DataTable = r.Data
            t.Columns.Clear()
            t.Columns.Add("Time (ms)")
            t.Columns(0).DataType = GetType(Single)
            t.Columns.Add("Amp (uV)")
            t.Columns(1).DataType = GetType(Single)
            t.Clear()
            For i = 0 To mvarSamples - 1
                t.Rows.Add((i + 1) * SampPeriods(CInt(SampRate)), result(i + 1))
            Next
            t = Nothing     ' release pointer to results table

            r.AddResult(myNV.Bias, Math.Round(BiasCurrent(mxhead), 3), 1, False)
            ' Subset1D is called with 1 and mvarSamples so the distribution functions work on the
            ' captured samples starting at index 1.
            result = gCWAnalysis.Subset1D(result, 1, mvarSamples)
            If DistributionAnalysis Then
                r.AddResult(myNV.Skew, Math.Round(CalculateSkewness(result, m, rms), 3), 1, False)
                r.AddResult(myNV.Kurt, Math.Round(CalculateKurtosis(result, m, rms), 3), 1, False)
                r.AddResult(myNV.ksl, Math.Round(CalculateKSL(result, m, rms), 3), 1, False)
            End If

            ' The newest result goes to index 0 of colResults, which the RaiseNew events announce.
            QST.Normalization.AddResultforRecordNET(TestID, Setup, "", r)
            colResults.Insert(0, r)
            ''   inform the world that this test has a new result available

            QST.GradingParameters.GradeTestNet(Me, 0)
            r.AddInfo(Me, sw.ElapsedMilliseconds * 0.001F, QST.QuasiParameters.CurInfo)


            RaiseNewDataAvailable(colResults.Count, 1, -1, 0)
            RaiseNewResultsAvailable({0})
            RaiseNewInfoAvailable()
            ' Logging is skipped for aborted runs and in production mode.
            If AbortTest = False Then
                If Not QST.QuasiParameters.ProductionMode Then QST.QuasiParameters.LogResults(Me, 1, 1, 1, True)
            End If
        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
        Finally
            ' Runs on every exit after the Try starts, including the early Exit Sub when
            ' validation fails.
            Stress.RunStress(2)
            If hwSaved Then
                QST.Hardware.SetField(0, pfieldS)

                QST.Hardware.MRChannel = savMRChannel
            End If
            QST.QstStatus.Progress = 0
            SetStatusMessage("")
        End Try
    End Sub


    Public Overrides Sub RemoveRecord()
        ' Clearing Dbptr turns StoreParameters and RestoreParameters into no-ops until SetDBase is
        ' called again.
        If Dbptr IsNot Nothing Then
            Me.GenericRemoveRecord(Dbptr, TableName)
            If Stress IsNot Nothing Then Stress.DeleteStressFromDB()    ' Delete the stress information from the Stress table if it's defined
            Dbptr = Nothing
        End If
    End Sub


    Public Function ValidateTestParameter(ByVal paramname As String, ByRef thisParam As Object) As Boolean
        Try
            Select Case paramname
                Case "Samples"
                    ' Upper limit 2^14 - 3 = 16381 keeps the second dimension of f (mvarSamples +
                    ' 3 entries) within 16384.
                    Return ValidateItem(thisParam, 1, 2 ^ 14 - 3, TestID & "." & UserName & " : " & paramname)
                Case "Field"
                    ' Field may be anywhere from minus to plus the magnitude of MaximumField.
                    ' Unknown names and exceptions return False.
                    Return ValidateItem(thisParam, -Math.Abs(QST.SystemParameters.MaximumField), Math.Abs(QST.SystemParameters.MaximumField), TestID & "." & UserName & " : " & paramname)
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            ExceptionHandler("ValidateTestParameter", ex, ErrModID)
            Return False
        End Try
    End Function

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return MyBase.GenericCheckRecords(NewDBase, TableName)
    End Function

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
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
            Return 119UI
        End Get
    End Property

    Public Overrides Sub RestoreParameters()
        If Dbptr IsNot Nothing Then
            Dim c As OleDb.OleDbCommand
            Dim r As OleDb.OleDbDataReader
            Try
                Dbptr.Open()
                ' Reads this Setup's row; if there is none, a row holding only Setup is inserted
                ' and read back.
                c = New OleDb.OleDbCommand("SELECT * FROM DCNoise WHERE Setup=" & CType(Setup, String)) With {.Connection = Dbptr}
                c.ExecuteScalar()
                r = c.ExecuteReader
                If r.Read = False Then   ' nothing returned
                    r.Close()
                    Dim command As New OleDb.OleDbCommand("INSERT INTO DCNoise (Setup) VALUES (" & CType(Setup, String) & ")", Dbptr)
                    command.ExecuteNonQuery()
                    c.ExecuteNonQuery()
                    r = c.ExecuteReader
                    r.Read()  ' Should error here if it doesn't work
                End If
                If r IsNot Nothing Then
                    mvarSamples = CType(r.Item("Samples"), Integer)
                    mvarField = CType(r.Item("Field"), Single)
                    ' SampRate is stored one higher than its index; a stored 1 restores index 0,
                    ' "156 kHz".
                    SampRate = CType(CType(r.Item("SampRate"), Short) - 1, Short)
                    DistributionAnalysis = CType(r.Item("DistributionAnalysis"), Boolean)
                End If
                Stress.RestoreParameters(TestID, Setup)
                Me.RaiseRestoreParams()
            Catch ex As Exception
                ExceptionHandler("RestoreParameters", ex, ErrModID)
            Finally
                ' The connection is opened only within this call and closed here whether or not
                ' reading succeeded.
                If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
            End Try
        End If
    End Sub

    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
            ' Ties the Stress object to this test's ID and Setup so its records go with this
            ' test's rows.
            MyBase.GenericSetDBase(Dbptr, NewDBase)
            Stress.OwnerTestID = TestID
            Stress.OwnerSetupNumber = Setup
            Stress.SetDBase(NewDBase, Nothing)
        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModID)
        End Try
    End Sub


    Public Overrides Sub StoreParameters()
        If Dbptr IsNot Nothing Then
            Dim c As New OleDb.OleDbCommand("", Dbptr)
            Dim StoreString As String
            Try
                Dbptr.Open()
                ' Storing replaces this Setup's row. Field is formatted in the invariant culture
                ' so the SQL always uses a period as the decimal separator; SampRate is saved as
                ' index + 1.
                Dim command As New OleDb.OleDbCommand("DELETE * FROM DCNoise WHERE Setup=" & CType(Setup, String), Dbptr)
                command.ExecuteNonQuery()
                StoreString = "INSERT INTO DCNoise (Samples,SampRate,Field,Setup,DistributionAnalysis) VALUES (" & Samples.ToString & "," & (SampRate + 1).ToString & "," _
                & Field.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & Setup.ToString & "," & CStr(DistributionAnalysis) & ")"
                c.CommandText = StoreString
                c.ExecuteNonQuery()
                Stress.StoreParametersNew(TestID, Setup)
            Catch ex As Exception
                ExceptionHandler("StoreParameters", ex, ErrModID)
            Finally
                If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
            End Try
        End If
    End Sub

    Public Overrides ReadOnly Property TestID() As String
        Get
            Return clsDCNoise.SharedTestID
        End Get
    End Property

    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        ' Ridx values below 1 are treated as 1, so Ridx 1 maps to VividColors(0) and the colors
        ' repeat every VividColors.Length series.
        If Ridx < 1 Then Ridx = 1
        LineType = 0
        cl = VividColors(((Ridx - 1) Mod VividColors.Length))
    End Sub
End Class
