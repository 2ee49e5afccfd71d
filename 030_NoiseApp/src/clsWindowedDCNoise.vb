' Captures one burst of head amplitude at a constant field and reports statistics for each
' fixed-size window of the trace. RunTest reads a baseline amplitude before the field is applied
' and passes it, negated, into the processing of the captured trace. It then splits the trace into
' windows, adds one table row per window to a ResultNet, and hands that result to normalization,
' grading and the plot events. The Field, Samples, WindowSize, SampRate and ShowOption settings
' are exposed through colParameters and stored per Setup in the WindowedDCNoise table. SetDBase
' must run first, because storing, restoring and removing do nothing while Dbptr is Nothing.
Option Explicit On
Imports System.Runtime.InteropServices
Imports Quasi97
Imports Quasi97.clsTestParam

Public Class clsWindowedDCNoise
    Inherits clsQSTTestNET

    ''' <summary>
    ''' Connection set by SetDBase through GenericSetDBase. Each database method opens and closes it
    ''' within one call, and RemoveRecord sets it back to Nothing.
    ''' </summary>
    Private Dbptr As OleDb.OleDbConnection

    ''' <summary>
    ''' Stress sequence run around the capture. SetDBase ties it to this test's ID and Setup so that
    ''' it is stored, restored and deleted together with the test's row.
    ''' </summary>
    Public Stress As New clsStress With {.ID = "Stress"}
    Private Const ErrModid As String = "clsWindowedDCNoise: "
    Private Const TableName As String = "WindowedDCNoise"
    Public Shared SharedTestID As String = "Windowed DC Noise"
    Public Property SampRate As Short = 0
    Private mvarSamples As Integer = 1000
    Private mvarField As Single = 100
    Private mvarSamplesPerWindow As Integer = 1000
    ''' <summary>
    ''' Holds seven entries in the same index order as the samprates labels, so one SampRate index
    ''' can address both arrays.
    ''' </summary>
    Private SampPeriod() As Single =
                {6.4 * 10 ^ -3,
                 16 * 10 ^ -3,
                 33 * 10 ^ -3,
                 66 * 10 ^ -3,
                 100 * 10 ^ -3, 200 * 10 ^ -3, 1000 * 10 ^ -3}
    ''' <summary>
    ''' Display labels for the SampRate index, from 0 ("156 kHz") to 6 ("1 kHz"). SampRateConv uses
    ''' them to show the index as text.
    ''' </summary>
    Public samprates() As String =
        {
                    "156 kHz", "60 kHz", "30 kHz", "15 kHz", "10 kHz", "5 kHz", "1 kHz"
        }

    Property DisablePreField As Boolean = False
    Property ShowOption As Short = 0

    ''' <summary>
    ''' Converts a stored SampRate index to its label, for example 2 to "30 kHz". Any index outside
    ''' 0 to 6 makes the array access throw.
    ''' </summary>
    Private Function SampRateConv(v) As String
        Return samprates(CInt(v))
    End Function

    ''' <summary>
    ''' Shows the ShowOption index as the ResultID of the matching entry in colResultNames.
    ''' </summary>
    Private Function ShowOptConv(v) As String
        Return colResultNames(CInt(v)).ResultID
    End Function
    ''' <summary>
    ''' The setter ignores a value that fails validation, so the stored field keeps its previous
    ''' value. Validation allows values within plus or minus the system MaximumField.
    ''' </summary>
    Public Property Field() As Single
        Set(ByVal Value As Single)
            If ValidateTestParameter("Field", Value) Then
                mvarField = Value
            End If
        End Set
        Get
            Field = mvarField
        End Get
    End Property
    ''' <summary>
    ''' Validated against the current Samples value. If Samples is 500, setting 800 here is
    ''' rejected, so Samples has to be set before this property.
    ''' </summary>
    Public Property Windowsize() As Integer
        Set(ByVal Value As Integer)
            If ValidateTestParameter("WindowSize", Value) Then
                mvarSamplesPerWindow = Value
            End If
        End Set
        Get
            Windowsize = mvarSamplesPerWindow
        End Get
    End Property
    ''' <summary>
    ''' Accepts 1 to 16381. The window size is not rechecked when this changes.
    ''' </summary>
    Public Property Samples() As Integer
        Set(ByVal Value As Integer)
            If ValidateTestParameter("Samples", Value) Then
                mvarSamples = Value
            End If
        End Set
        Get
            Samples = mvarSamples
        End Get
    End Property


    ''' <summary>
    ''' Runs at the start of RunTest. A false result stops the test before any hardware is touched.
    ''' </summary>
    Public Function ValidateTestParameters() As Boolean
        Return ValidateTestParameter("Field", mvarField) AndAlso
            ValidateTestParameter("Samples", mvarSamples)
    End Function
    Sub New()
        Try
            ' mynv is a field initializer, so it already holds its NvRes instance when this
            ' constructor body runs.
            RegisterResults(mynv)
            colParameters.Add(New clsTestParam("Field (Oe)", "Field", Me, Field.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Samples", "Samples", Me, Samples.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Samples per Window", "WindowSize", Me, Windowsize.GetType, True, True, Nothing, Nothing))
            ' The two False flags and the converter set SampRate and ShowOption apart from the
            ' three numeric parameters above. The converter shows their indices as labels.
            colParameters.Add(New clsTestParam("Sampling Rate", "SampRate", Me, SampRate.GetType, False, False, Nothing, AddressOf SampRateConv))
            colParameters.Add(New clsTestParam("Show Option", "ShowOption", Me, ShowOption.GetType, False, False, Nothing, AddressOf ShowOptConv))

            ' Declares that this test needs a channel offering the iResChannel interface.
            ReDim RequiredChannelInterface(0)
            RequiredChannelInterface(0) = "iResChannel"
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModid)
        End Try

    End Sub

    ''' <summary>
    ''' Keys must match the names used by the property setters and the constructor. An unknown key,
    ''' or any exception during the check, returns False and so blocks the value.
    ''' </summary>
    Public Function ValidateTestParameter(paramname As String, ByRef thisParam As Object) As Boolean
        Try
            Select Case paramname
                Case "Samples"
                    ' The message string identifies the failing setting as TestID.UserName : name.
                    Return UTILS.ValidateItem(thisParam, 1, 16381, TestID & "." & UserName & " : " & paramname)

                Case "Field"
                    Return UTILS.ValidateItem(thisParam, -Math.Abs(QST.SystemParameters.MaximumField), Math.Abs(QST.SystemParameters.MaximumField), TestID & "." & UserName & " : " & paramname)
                Case "WindowSize"
                    Return UTILS.ValidateItem(thisParam, 1, mvarSamples, TestID & "." & UserName & " : " & paramname)
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            ExceptionHandler("ValidateTestParameter", ex, ErrModid)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Delegates the record check to the base helper, limited to this test's table.
    ''' </summary>
    Public Overrides Function CheckRecords(NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, TableName)
    End Function

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    ''' <summary>
    ''' A Boolean True converted to Short gives -1.
    ''' </summary>
    Public Overrides ReadOnly Property ContainsGraph As Short
        Get
            Return True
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

    Public Overrides ReadOnly Property FeatureVector As UInteger
        Get
            ' These bits combine to &H57.
            Return &H1 Or &H2 Or &H4 Or &H10 Or &H40
        End Get
    End Property


    ''' <summary>
    ''' After the row and its stress data are deleted, Dbptr is cleared, so later store and restore
    ''' calls do nothing until SetDBase runs again.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        If Dbptr Is Nothing Then
            Return
        End If
        GenericRemoveRecord(Dbptr, TableName)
        If Stress IsNot Nothing Then
            Stress.DeleteStressFromDB()
        End If
        Dbptr = Nothing
    End Sub


    ''' <summary>
    ''' Loads the row for this Setup. If no row exists, one holding only Setup is inserted and read
    ''' back, so a new setup takes whatever values the table gives the new row.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        If Dbptr Is Nothing Then
            Return
        End If
        Try
            Dbptr.Open()
            Dim cmd As New OleDb.OleDbCommand("SELECT * FROM WindowedDCNoise WHERE Setup=" & Setup, Dbptr) With {.Connection = Dbptr}
            Dim reader As OleDb.OleDbDataReader
            cmd.ExecuteScalar()
            reader = cmd.ExecuteReader()
            If reader.Read() = False Then
                reader.Close()
                Dim cmd2 As New OleDb.OleDbCommand("INSERT INTO WindowedDCNoise (Setup) VALUES (" & Setup & ")", Dbptr)
                cmd2.ExecuteNonQuery()
                cmd.ExecuteNonQuery()
                reader = cmd.ExecuteReader()
                reader.Read()
            End If

            If reader IsNot Nothing Then

                mvarSamples = reader.Item("Samples")
                mvarField = reader.Item("Field")
                ' SampRate is stored one-based, so a stored 3 becomes index 2 ("30 kHz").
                ' StoreParameters adds the 1 back.
                SampRate = CShort(reader.Item("SampRate")) - 1
                mvarSamplesPerWindow = reader.Item("WindowSize")
                ' The PlotOption column holds ShowOption.
                ShowOption = reader.Item("PlotOption")
            End If
            ' Stress settings are restored under the same TestID and Setup as the test row.
            Stress.RestoreParameters(TestID, Setup)
            RaiseRestoreParams()

        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModid)
        Finally
            ' The connection is closed even when a read fails, so the next database call can open
            ' it again.
            If Dbptr.State <> ConnectionState.Closed Then
                Dbptr.Close()
            End If
        End Try
    End Sub


    Public Overrides Sub RunTest()
        Dim cnt As Short 'this is a counter variable
        Dim tmpflt As Single
        Dim TestStopwatch As New CStopWatchMM()

        Dim rawdata() As Double
        Dim dat() As Double
        Dim mysmallwindow() As Double
        Dim iMaxPts As Short
        Dim savedMRChannel As Short
        Dim PreFieldAmplitude As Single
        Dim PreAmp As Double
        Static PreAmp2 As Single
        Static burstbuf(,,) As Single
        Dim myHead As Short
        Dim senseAMR As Short
        Dim senseGMR As Short
        Dim WhichHardHead As Short
        Dim adjoffsets(1) As Single
        Dim badoffsetMR As Boolean
        Dim retryOffsets As Boolean
        Dim FileNum As Short
        Const fname As String = "test.dat"
        Dim qualify As Boolean
        Dim stressStarted As Boolean
        Dim stateSaved As Boolean


        Dim myresult As New ResultNet

        FileNum = 0
        ' Returns without touching the hardware when no head is selected.
        If QST.QuasiParameters.CurrentHead = -1 Then Return
        Try
            QST.Normalization.InitTest(TestID, -1)
            QST.Normalization.GetAdaptParam(TestID, Setup, "", 0)
            If Not ValidateTestParameters() Then Return

            ' Qualify mode, which also reads the GMR amplitude, applies only in production mode on
            ' a single channel and never on the HSA tester configuration.
            qualify = (QST.QuasiParameters.ProductionMode And (Not QST.Hardware.DualChanMode))
            If QST.SystemParameters.TesterConfig = CONFIGHSA Then
                qualify = False
            End If

            ' PreAmp2 is Static and keeps its value between runs. It is cleared here only in
            ' single-channel mode. In dual-channel mode the loop below copies it into PreAmp, so
            ' that run uses the value left by an earlier call.
            If Not QST.Hardware.DualChanMode Then
                PreAmp = 0
                PreAmp2 = 0
            End If

            ' MRChannel 0 senses AMR on channel 0 and GMR on channel 1, and MRChannel 1 swaps
            ' them. Any other value leaves both on channel 0.
            Select Case QST.SystemParameters.MRChannel
                Case 0
                    senseAMR = 0
                    senseGMR = 1
                Case 1
                    senseAMR = 1
                    senseGMR = 0
            End Select

            If qualify Then
                WhichHardHead = 2
            Else
                WhichHardHead = senseAMR
            End If

            ' Column order must match the indices written in CalcWindowStats, from 0 for Window
            ' through 7 for Amp RMin.
            With myresult.Data.Columns
                .Clear()
                .Add("Window", GetType(Integer))
                .Add("Amp Avg (uV)", GetType(Single))
                .Add("Amp Max (uV)", GetType(Single))
                .Add("Amp Min (uV)", GetType(Single))
                .Add("Amp Range (uV)", GetType(Single))
                .Add("Amp STDev", GetType(Single))
                .Add("Amp RMax", GetType(Single))
                .Add("Amp RMin", GetType(Single))
            End With

            ' stressStarted and stateSaved are set only once each step has happened, so the
            ' Finally block undoes only what was actually changed.
            Stress.RunStress(1)
            stressStarted = True

            PreFieldAmplitude = QST.Hardware.GetField(0)
            savedMRChannel = QST.Hardware.MRChannel
            stateSaved = True
            Stress.RunStress(3)
            ' Waits, while still handling UI events, until the preheat timer is switched off
            ' before measuring.
            Do While (QST.GetMainModNew.tmrPreHeatEnabled)
                System.Windows.Forms.Application.DoEvents()
            Loop
            UTILS.SetStatusMessage("Running " & TestIDandSetup)
            QST.QstStatus.Progress = 0

            TestStopwatch.Reset()

            ' Each pass restores the original field and channel before reading the baseline. When
            ' AdjustOffsetandRestart returns True, the offsets have been changed and the baseline
            ' is read again.
            Do
                QST.QSTHardware.ADCSaturatedFlag = False
                QST.Hardware.SetField(0, PreFieldAmplitude)
                QST.Hardware.MRChannel = savedMRChannel
                adjoffsets(0) = QST.QSTHardware.GetOffset(0) ' make sure we have offsets for AMR if we are NOT in dual chan mode
                adjoffsets(1) = QST.QSTHardware.GetOffset(1) ' make sure we have offsets for GMR
                retryOffsets = False

                If Not QST.Hardware.DualChanMode Then
                    ' Multiplying the reading by 1e6 puts the baseline in microvolts. For example,
                    ' 0.000012 becomes 12.
                    PreAmp = QST.Hardware.HReadAmp(senseAMR, 100) * 1.0E+06 'microvolts.
                    If QST.QSTHardware.AdjustOffsetandRestart(WhichHardHead, badoffsetMR) Then
                        retryOffsets = True
                    Else

                        If qualify Then
                            PreAmp2 = QST.Hardware.HReadAmp(senseGMR, 100) * 1.0E+06
                        End If
                        If QST.QSTHardware.AdjustOffsetandRestart(WhichHardHead, badoffsetMR) Then retryOffsets = True
                    End If
                Else
                    PreAmp = PreAmp2
                End If
            Loop While retryOffsets

            'prefield to reduce forming
            If Not DisablePreField And Not QST.Hardware.DualChanMode Then QST.Hardware.SetField(0, mvarField)


            If QST.OptionsParameters.AutoClearResults Then ClearResults(False)

            myresult.AddParameters(colParameters)
            myresult.AddStressParameters(Stress, Stress.ID)

            Dim segments As Short = 1
            If Not QST.Hardware.DualChanMode Then
                ' burstbuf is Static and is resized only here, so a dual-channel run reuses the
                ' buffer left by the last single-channel run. Its middle dimension is Samples + 2.
                ReDim burstbuf(1, mvarSamples + 2, 1)
            End If

            ' Captures on MR1MR2 except on HSA, and restores the saved channel right after the
            ' capture.
            If QST.QSTHardware.TesterConfig <> CONFIGHSA Then
                QST.QSTHardware.MRChannel = MR1MR2
            End If
            SetSampleRate(SampRate, myresult)
            Dim tmp(0) As Double
            ' Generates Samples + 1 points at the Field level, with the field polarity configured
            ' for the current head.
            QST.Hardware.GenerateLevel(tmp, mvarSamples + 1, mvarField, QST.QuasiParameters.GetFieldPolarity(QST.QuasiParameters.CurrentHead))
            QST.Hardware.CaptureBurst2(tmp, segments, burstbuf)

            QST.Hardware.MRChannel = savedMRChannel
            Dim tmploop(0) As Double
            QST.Hardware.ExtractPulse(tmploop, segments, burstbuf)

            ' If the ADC saturated during the capture, the baseline is read again at the original
            ' field so that the subtraction below uses a fresh value.
            If (QST.QSTHardware.ADCSaturatedFlag) And Not QST.Hardware.DualChanMode Then
                QST.Hardware.SetField(0, PreFieldAmplitude)
                PreAmp = QST.Hardware.HReadAmp(senseAMR, 100) * 1.0E+06 'microvolts.
                If qualify Then
                    PreAmp2 = QST.Hardware.HReadAmp(senseGMR, 100) * 1.0E+06
                End If
            End If

            ' Keeps the stretch of mvarSamples values that starts at index 1. The baseline is then
            ' passed in negated, together with a factor of 1.
            tmploop = gCWAnalysis.Subset1D(tmploop, 1, mvarSamples)
            tmploop = gCWAnalysis.LinEvArray(tmploop, 1, PreAmp * -1)


            ReDim mysmallwindow(mvarSamplesPerWindow)
            ' Makes Samples \ Windowsize whole windows, starting at offsets cnt * Windowsize. With
            ' 1000 samples and a window of 300, the windows start at 0, 300 and 600, and the last
            ' 100 samples are not used.
            For cnt = 0 To mvarSamples \ mvarSamplesPerWindow - 1 'this breaks out the waveform into individual windows, based on the window size and the total samples
                mysmallwindow = gCWAnalysis.Subset1D(tmploop, cnt * mvarSamplesPerWindow, mvarSamplesPerWindow)
                CalcWindowStats(mysmallwindow, myresult)
            Next

            ' Registers the seven named results against the per-window columns. CalcStats then
            ' summarizes the "data" table.
            Call myresult.AddResult(mynv.AmpAvg, 0, 1, False)
            Call myresult.AddResult(mynv.AmpMax, 0, 1, False)
            Call myresult.AddResult(mynv.AmpMin, 0, 1, False)
            Call myresult.AddResult(mynv.AmpRange, 0, 1, False)
            Call myresult.AddResult(mynv.AmpSTDev, 0, 1, False)
            Call myresult.AddResult(mynv.AmpRMax, 0, 1, False)
            Call myresult.AddResult(mynv.AmpRMin, 0, 1, False)

            myresult.CalcStats("data", 1)

            ' In current-sense mode 1, the bias reading is scaled by 1000 and a resistance read
            ' follows. Otherwise only the bias is read.
            If QST.CurPreampParameters.CurrentSense = 1 Then
                tmpflt = 1000 * QST.Hardware.HReadBias(QST.SystemParameters.MRChannel, 10)
                Call QST.Hardware.HReadRes(QST.SystemParameters.MRChannel, 10, 0, 0, 0, 0, 0)
            Else
                Call QST.Hardware.HReadBias(QST.SystemParameters.MRChannel, 10) 'make sure always read 4-pt bias for logging
            End If

            ' Inserting at index 0 keeps the newest result first. This matches the index 0 passed
            ' to RaiseNewResultsAvailable.
            colResults.Insert(0, myresult)
            QST.Normalization.AddResultforRecordNET(TestID, Setup, "", myresult)
            QST.GradingParameters.GradeTestNet(Me, 0)
            ' Elapsed milliseconds times 0.001 gives seconds.
            myresult.AddInfo(Me, TestStopwatch.ElapsedMilliseconds() * 0.001F, QST.QuasiParameters.CurInfo)
            ' The plot index is 1 + ShowOption, which picks the data column to show.
            RaiseNewDataAvailable(colResults.Count, 1 + ShowOption, -1, 0)
            RaiseNewResultsAvailable(New Integer() {0})
            RaiseNewInfoAvailable()
            ' An abort skips only logging. The Finally block still restores stress, field and
            ' channel.
            If AbortTest Then Return

            If Not QST.QuasiParameters.ProductionMode Then QST.QuasiParameters.LogResults(Me, 1, 1, 1, True)
        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModid)
        Finally

            If FileNum Then FileClose(FileNum)
            ' Restores the stress state once stress has started, and the field and channel once
            ' they have been saved.
            If stressStarted Then Stress.RunStress(2)
            If stateSaved Then
                QST.Hardware.SetField(0, PreFieldAmplitude)
                QST.Hardware.MRChannel = savedMRChannel
            End If
            ' Progress and the status message are reset on every exit path, including errors.
            QST.QstStatus.Progress = 0

            UTILS.SetStatusMessage("")
        End Try

    End Sub

    ''' <summary>
    ''' Stress ownership is set before Stress.SetDBase, so its records use this test's ID and Setup.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)

        Try
            GenericSetDBase(Dbptr, NewDBase)
            Stress.OwnerTestID = TestID
            Stress.OwnerSetupNumber = Setup
            Stress.SetDBase(NewDBase, Nothing)
        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModid)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the row for this Setup by deleting it and inserting a new one. SampRate is written
    ''' one-based, and Field is formatted in the invariant culture so the SQL always gets a dot as
    ''' the decimal separator.
    ''' </summary>
    Public Overrides Sub StoreParameters()

        If Dbptr IsNot Nothing Then


            Dim cmd As New OleDb.OleDbCommand("", Dbptr)
            Dim stmt As String

            Try

                Dbptr.Open()

                Dim cmd2 As New OleDb.OleDbCommand("DELETE * FROM WindowedDCNoise WHERE Setup=" & Setup, Dbptr)
                cmd2.ExecuteNonQuery()
                stmt = "INSERT INTO WindowedDCNoise (Samples,SampRate,Field,Setup,WindowSize,PlotOption) VALUES (" & Samples & "," _
                & CInt(1 + SampRate).ToString & "," _
                & Field.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," _
                & Setup & "," _
                & Windowsize & "," _
                & ShowOption & ")"
                cmd.CommandText = stmt
                cmd.ExecuteNonQuery()
                Stress.StoreParametersNew(TestID, Setup)
            Catch ex As Exception
                ExceptionHandler("StoreParameters", ex, ErrModid)
            Finally
                If Dbptr.State <> ConnectionState.Closed Then
                    Dbptr.Close()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Every instance returns the same shared ID, and this ID names the test in validation
    ''' messages, normalization and stress records.
    ''' </summary>
    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property
    ''' <summary>
    ''' The result names are the same strings as the column headers added in RunTest.
    ''' RegisterResults and AddResult refer to the columns through them.
    ''' </summary>
    Private Class NvRes
        Public AmpAvg As String = "Amp Avg (uV)"
        Public AmpMax As String = "Amp Max (uV)"
        Public AmpMin As String = "Amp Min (uV)"
        Public AmpRange As String = "Amp Range (uV)"
        Public AmpSTDev As String = "Amp STDev"
        Public AmpRMax As String = "Amp RMax"
        Public AmpRMin As String = "Amp RMin"
    End Class
    Private mynv As NvRes = New NvRes
    ''' <summary>
    ''' Adds one row to rslt.Data for one window. The window number is the current row count plus
    ''' one, so the first window is 1. If an exception occurs, ExceptionHandler handles it and no
    ''' row is added, so the next window still gets its own row.
    ''' </summary>
    Public Sub CalcWindowStats(ByRef RawData() As Double, rslt As ResultNet)
        Try
            Dim AmpMax As Double
            Dim AmpSD As Double
            Dim UB As Short, i As Integer
            Dim AmpMin As Double
            Dim AmpFilmtmp() As Double
            Dim AmpStdTmp As Double
            Dim j As Integer
            Dim Amp_RMS As Double

            Dim r = rslt.Data.NewRow()
            UB = UBound(RawData) ' Starting and Ending points.
            gCWAnalysis.StdDev(RawData, AmpSD, Amp_RMS)
            gCWAnalysis.MaxMin1D(RawData, AmpMax, j, AmpMin, i, 0, -1)

            r(0) = rslt.Data.Rows.Count + 1
            r(1) = AmpSD
            r(2) = AmpMax
            r(3) = AmpMin
            r(4) = AmpMax - AmpMin
            r(5) = Amp_RMS
            ' Columns 6 and 7 give the spread above and below the first StdDev output. For
            ' example, with max 5, min -3 and that output 1, they are 4 and 4.
            r(6) = AmpMax - AmpSD
            r(7) = AmpSD - AmpMin
            rslt.Data.Rows.Add(r)
        Catch ex As Exception
            ExceptionHandler("CalcWindowStats", ex, ErrModid)
        End Try

    End Sub

    ''' <summary>
    ''' Indexes below 1 are treated as 1, and colors cycle through VividColors. If VividColors held
    ''' 8 colors, Ridx 9 would map back to index 0.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(Ridx As Integer, dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)

        If Ridx < 1 Then Ridx = 1
        LineType = 0
        cl = VividColors(((Ridx - 1) Mod VividColors.Length))


    End Sub

End Class
