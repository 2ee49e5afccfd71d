' Runs a DC-level noise spectrum measurement on the current head and keeps its setup in the
' DCSpectrum table of an OLE DB database. SetDBase connects the test and its PreConditioning
' stress. RestoreParameters and StoreParameters move Field, Avg, RBW, Scale and Unit between that
' table and the properties. RunTest zeroes the field, reads the DC base current and captures Avg
' waveforms with the test field applied. It removes the base level, windows each waveform,
' averages the power spectra and converts them to the chosen scale and unit. The spectrum becomes
' the graph rows, and the peak, peak frequency and RMS become results, after which the original
' field and MR channel are put back.
Option Explicit On
Imports CWAnalysisAdaptor.CWAnalysis
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Windows.Forms
Imports Quasi97


Public Class clsDCSpectrum
    Inherits clsQSTTestNET

    Private Const ErrModId As String = "clsDCSpectrum: "

    Private DBptr As OleDbConnection

    ''' <summary>
    ''' Stress sequence owned by this test. SetDBase points it at the test's database and setup, and
    ''' it is restored and stored along with the parameters. RunTest calls its stages 1 and 3 before
    ''' capture and stage 2 during cleanup.
    ''' </summary>
    Public PreConditioning As New clsStress With {.ID = "PreConditioning"}

    Private Const MyTableName As String = "DCSpectrum"

    ''' <summary>
    ''' Display strings for RBW indices 0 to 6, in order. Each equals 32000 divided by the sample
    ''' count RunTest uses for that index, 2^(index+8): index 0 gives 256 samples and 125 Hz, and
    ''' index 6 gives 16384 samples and about 1.95 Hz.
    ''' </summary>
    Public colRBWs As New List(Of String)


    Public myNV As New NV

    ''' <summary>
    ''' Frequency in kHz and amplitude of each point of the last computed spectrum. RunTest resizes
    ''' both to the spectrum length and reads the peak frequency back from xvals.
    ''' </summary>
    Private xvals() As Single
    Private yvals() As Single

    ''' <summary>
    ''' Captured waveform storage, sized in RunTest from the generated level buffer length and Avg,
    ''' with its third index selecting the average. In dual channel mode RunTest does not resize it
    ''' and uses the contents left by an earlier run.
    ''' </summary>
    Private pdBuffer(,,) As Single        'pick up voltage buffer

    ''' <summary>
    ''' Base current of the opposite MR channel, kept from the last non-dual run. In dual channel
    ''' mode RunTest subtracts it instead of reading a new level.
    ''' </summary>
    Private baseampnotcurchan As Double


    ' Test parameters
    Dim mvarSamples As Integer = 1000
    ''' <summary>
    ''' Not changed in this class, so with its value of 1 the loop in RunTest that adds columns C2
    ''' and up adds none.
    ''' </summary>
    Dim mvarCycles As Short = 1
    Dim mvarField As Single = 100


    Public Property Avg As Short = 1
    ''' <summary>
    ''' Zero-based index into colRBWs. The database column stores it one higher, so StoreParameters
    ''' adds 1 and RestoreParameters subtracts 1.
    ''' </summary>
    Public Property RBW As Short = 0
    Public Property Scaling As Byte = 0
    Public Property Unit As Byte = 0
    Public Property DisablePreField As Boolean = False


    Public Function Samples_Validate(ByVal vData As Integer) As Boolean
        ' Accepts 1 to 16384. RunTest later replaces the value with 2^(RBW+8), which is at most
        ' 16384, or 16383 when RBW is 6.
        Return ValidateItem(vData, 1, 16384, "DC Noise Test: Samples")
    End Function


    Public Property Field As Single
        Get
            Return (mvarField)
        End Get
        Set(ByVal Value As Single)
            mvarField = Value
        End Set
    End Property


    Public Function Field_Validate(ByVal vData As Single) As Boolean
        Return ValidateItem(vData, qst.Hardware.MinField, qst.Hardware.MaxField, "DC Noise Test: Field")
    End Function

    ''' <summary>
    ''' Returns False at the first failing check, testing Field against the hardware's field limits
    ''' and then Samples; RunTest stops without measuring in that case.
    ''' </summary>
    Public Function ValidateTestParameters() As Boolean
        ValidateTestParameters = True

        If Not Field_Validate(mvarField) Then
            ValidateTestParameters = False
            Exit Function
        End If
        If Not Samples_Validate(mvarSamples) Then
            ValidateTestParameters = False
            Exit Function
        End If
    End Function

    Public Sub New()
        Try
            colRBWs.Add("125 Hz")
            colRBWs.Add("62.5 Hz")
            colRBWs.Add("31.25 Hz")
            colRBWs.Add("15.63 Hz")
            colRBWs.Add("7.8 Hz")
            colRBWs.Add("3.9 Hz")
            colRBWs.Add("1.95 Hz")

            ' Registers the result names held in myNV, which RunTest later uses as keys in
            ' AddResult.
            RegisterResults(myNV)

            ' RBW, Scale and Unit are given converter functions, so the stored index is shown as
            ' text, for example RBW 0 as "125 Hz".
            colParameters.Add(New clsTestParam("RBW (Hz)", "RBW", Me, RBW.GetType, True, True, , AddressOf rbwStr))
            colParameters.Add(New clsTestParam("Scale", "Scaling", Me, Scaling.GetType, False, False, , AddressOf GScalesStr))
            colParameters.Add(New clsTestParam("Unit", "Unit", Me, Unit.GetType, False, False, , AddressOf GUnitsStr))
            colParameters.Add(New clsTestParam("Average", "Avg", Me, Avg.GetType))

            colParameters.Add(New clsTestParam("Field (Oe)", "Field", Me, Field.GetType, True, True))

            RequiredChannelInterface = New String() {"iResChannel"}
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModId)
        End Try
    End Sub


    ''' <summary>
    ''' Maps an RBW index to its text; an index outside 0 to 6 throws from the list.
    ''' </summary>
    Public Function rbwStr(ByVal v As Object) As String
        rbwStr = colRBWs(v)
    End Function

    Public Function Avg_Validate(ByVal vData As Short) As Boolean
        Return ValidateItem(vData, 1, 100, "AC Spectrum Test: Avg")
    End Function


    ' Tests need to implement this function so the 'TestSession' object can ask them to
    ' check against a new database for records that match their setup.

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        ' Delegates to the base class with this test's table name.
        Return GenericCheckRecords(NewDBase, MyTableName)
    End Function


    ' Clear the test result's data and let the world know about it
    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub


    ' Graph this test supports

    Public Overrides ReadOnly Property ContainsGraph As Short
        Get
            ' -1 is the Visual Basic value of True.
            Return -1
        End Get
    End Property


    Public Overrides ReadOnly Property ContainsResultPerCycle As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector() As UInteger
        Get
            Return 23
        End Get
    End Property

    ' Inheriting classes must remove all records from the DBase that are associated
    ' with the current record number
    Public Overrides Sub RemoveRecord()
        ' Deletes this setup's rows, then the stress's rows, and drops the connection. After this,
        ' RestoreParameters and StoreParameters return at once until SetDBase supplies a new
        ' connection.
        GenericRemoveRecord(DBptr, MyTableName)
        If Not PreConditioning Is Nothing Then PreConditioning.DeleteStressFromDB()
        DBptr = Nothing
    End Sub


    ' Tests need to override this function if they have an INI file.

    Public Overrides Sub RestoreParameters()
        'parameters come from database, nothing in .ini file for this test
        Dim RcdSetP As OleDbDataReader 'recordset
        Dim MycmdObj As OleDbCommand, MycmdObjU As OleDbCommand

        ' With no connection set, the properties keep their current values.
        If DBptr Is Nothing Then Exit Sub

        Try
            ' The connection opened here is closed in Finally, which also runs when a read fails.
            DBptr.Open()
            ' dynamically create the recordset
            MycmdObj = New OleDbCommand("SELECT * FROM DCSpectrum WHERE Setup=" & CStr(Setup))
            MycmdObj.Connection = DBptr
            MycmdObj.ExecuteScalar()
            RcdSetP = MycmdObj.ExecuteReader

            ' When no row exists for this Setup, a row holding only the Setup number is inserted
            ' and read back. The columns below then come from whatever the table gives a new row.
            If Not RcdSetP.Read Then
                'Create a new record for this setup
                RcdSetP.Close()
                MycmdObjU = New OleDbCommand("INSERT INTO DCSpectrum (Setup) VALUES (" & CStr(Setup) & ")", DBptr)
                MycmdObjU.ExecuteNonQuery()
                MycmdObj.ExecuteNonQuery()
                RcdSetP = MycmdObj.ExecuteReader
                RcdSetP.Read()
            End If

            If Not RcdSetP Is Nothing Then
                mvarField = CSng(RcdSetP("Field"))
                Avg = CShort(RcdSetP("Avg"))
                ' The stored value is one-based, so a stored 1 becomes index 0, "125 Hz".
                RBW = CShort(CShort(RcdSetP("RBW")) - 1)
                Scaling = CByte(RcdSetP("Scale"))
                Unit = CByte(RcdSetP("Unit"))
            End If

            ' Stress settings are restored for the same TestID and Setup. RaiseRestoreParams is
            ' reached only if every column read above succeeded.
            PreConditioning.RestoreParameters(TestID, Setup)
            RaiseRestoreParams()

        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModId)
        Finally
            If DBptr.State <> ConnectionState.Closed Then DBptr.Close()
        End Try
    End Sub

    Public Overrides Sub RunTest()
        Dim curModax As Double
        Dim overflow As Boolean
        Dim freqinc As Double
        Dim curchan As Short
        Dim notcurchan As Short
        Dim digf As Double
        Dim FN As Short

        Dim i As Integer
        Dim j As Integer
        Dim maxi As Integer
        Dim mini As Integer

        Dim minValue As Double

        Dim levelBuf() As Double
        Dim spectrum() As Double = Nothing
        Dim pulse() As Double
        Dim swTest As New CStopWatchMM
        Dim myResult As New ResultNet
        Dim maxValue As Double
        Dim rms As Double
        Dim AmpBuff As Double

        Dim Freq() As Double = Nothing, Y() As Double = Nothing, Z() As Double = Nothing

        Dim currentMRChannel As Short
        Dim fieldValue As Single
        Dim restoreHardware As Boolean


        Try
            ReDim levelBuf(0)
            ReDim pulse(0)
            ' With no head selected (-1) the test returns before touching results or hardware.
            ' Finally still runs stress stage 2 when enabled and resets progress and status.
            If qst.QuasiParameters.CurrentHead = -1 Then Exit Sub


            ' Picks the channel to measure and its partner; any value other than 0 or 1 leaves
            ' both at 0.
            Select Case qst.SystemParameters.MRChannel
                Case 0
                    curchan = 0
                    notcurchan = 1
                Case 1
                    curchan = 1
                    notcurchan = 0
            End Select

            swTest.Reset()

            If Not ValidateTestParameters() Then
                Exit Sub
            End If

            If qst.OptionsParameters.AutoClearResults Then
                ClearResults()
            End If

            ' The new result is inserted first, so the latest run is always at index 0 of
            ' colResults.
            colResults.Insert(0, myResult)

            With myResult.Data.Columns
                .Clear()
                .Add("Freq (kHz)", GetType(Single))
                .Add("Amp", GetType(Single))
            End With


            qst.Normalization.InitTest(TestID, -1)
            qst.Normalization.GetAdaptParam(TestID, Setup, "", 0)

            myResult.AddParameters(colParameters)
            myResult.AddStressParameters(PreConditioning, PreConditioning.ID)

            If PreConditioning.HasEnabledStressItems Then _
              PreConditioning.RunStress(1)

            currentMRChannel = qst.Hardware.MRChannel

            ' Don't run pre test if system needs to preheat
            While qst.GetMainModNew.tmrPreHeatEnabled
                ' Spins with DoEvents so the UI keeps processing messages until the preheat flag
                ' clears; there is no timeout.
                System.Windows.Forms.Application.DoEvents()
            End While

            SetStatusMessage("Running " & TestID)
            If PreConditioning.HasEnabledStressItems Then
                PreConditioning.RunStress(3)
            End If

            ' The field is read before anything changes it, and restoreHardware is set only
            ' afterwards. Finally therefore restores this field and the MR channel only once the
            ' value has been captured.
            fieldValue = qst.Hardware.GetField(0)
            restoreHardware = True

            ' The base current is read with the field at zero after offset adjustment, so it holds
            ' the DC level without the test field.
            qst.Hardware.SetField(0, 0)

            qst.QSTHardware.AdjustOffsetSmart(-1, False)

            qst.QstStatus.Progress = 0

            Dim OLAdjDone As Boolean

            ' Repeats the base-current reads whenever AdjustOffsetandRestart returns True after a
            ' read, and leaves once both reads pass. In dual channel mode no read is made and the
            ' stored partner-channel level is used.
            Do 'OverFlow adjust

                'Determine AC and DC average levels in nA  
                qst.QSTHardware.ADCSaturatedFlag = False
                If Not qst.QSTHardware.DualChanMode Then
                    'calculate DC base current level
                    curModax = qst.Hardware.HReadAmp(curchan, 100) * 1000000.0#

                    If qst.QSTHardware.AdjustOffsetandRestart(2, OLAdjDone) Then Continue Do 'retry

                    'calculate base current level from opposite channel, to be used
                    'when display mode is dual
                    baseampnotcurchan = qst.QSTHardware.HReadAmp(notcurchan, 100) * 1000000.0#

                    If qst.QSTHardware.AdjustOffsetandRestart(2, OLAdjDone) Then Continue Do 'retry
                Else
                    curModax = baseampnotcurchan
                End If

                Exit Do
            Loop

            ' The sample count doubles per RBW step: RBW 0 gives 1 << 8 = 256, RBW 3 gives 2048
            ' and RBW 6 gives 16384.
            mvarSamples = 1 << (RBW + 8)

            ' RBW 6 uses 16383 samples; the averaging loop below resizes each pulse to this count.
            If RBW = 6 Then mvarSamples -= 1 ' for period

            For i = 2 To mvarCycles
                myResult.Results.Columns.Add("C" & CStr(i), GetType(System.Single))
            Next i

            ' Only outside dual channel mode is the test field applied (unless DisablePreField is
            ' set), the level buffer generated and pdBuffer resized. The length GenerateLevel
            ' gives levelBuf sets the second dimension of pdBuffer.
            If Not qst.QSTHardware.DualChanMode Then
                If Not DisablePreField Then
                    qst.Hardware.SetField(0, mvarField)
                End If
                qst.PatGenBoardParameters.DelayCounter = CByte(248)
                qst.Hardware.GenerateLevel(levelBuf, mvarSamples, mvarField, qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.CurrentHead))
                ReDim pdBuffer(1, levelBuf.Length - 1, Avg)
            End If

            ' One capture per average, from 1 to Avg; each produces one power spectrum that is
            ' summed into Y.
            For i = 1 To Avg
                Select Case qst.QSTHardware.TesterConfig
                    ' On the two-crossbar configurations the capture uses MR1MR2. The MR channel
                    ' is set back to currentMRChannel before the pulse is extracted.
                    Case CONFIG2XBAR, CONFIG2XBARG3
                        qst.QSTHardware.MRChannel = MR1MR2
                End Select

                'Use opposite channel to capture waveform
                qst.QSTHardware.TCSplitSelectInput(True)
                qst.PatGenBoardParameters.SampleCounter = CByte(0)
                qst.PatGenBoardParameters.DelayCounter = CByte(248)

                qst.QSTHardware.TCSplitCaptureWaveform(pdBuffer, i, 1)
                qst.QSTHardware.TCSplitScaleWaveform(pdBuffer, CShort(i - 1), True)

                ' On the first ADC saturation only, the original field is restored, the base
                ' current is read again, and then the test field is reapplied, or the level
                ' regenerated when DisablePreField is set. The overflow flag stops this from
                ' repeating in later averages.
                If qst.QSTHardware.ADCSaturatedFlag And Not overflow Then
                    qst.QSTHardware.ADCSaturatedFlag = False
                    overflow = True
                    qst.Hardware.SetField(0, fieldValue)
                    curModax = qst.Hardware.HReadAmp(curchan, 100) * 1000000.0#
                    'redo first average
                    If Not DisablePreField Then
                        qst.Hardware.SetField(0, mvarField)
                    Else
                        qst.Hardware.GenerateLevel(levelBuf, mvarSamples, mvarField, qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.CurrentHead))
                    End If


                End If

                qst.Hardware.MRChannel = currentMRChannel
                Call qst.Hardware.ExtractPulseByChannel(pulse, CShort(i - 1), pdBuffer, currentMRChannel)
                'remove mean
                pulse = CW.LinEvArray(pulse, 1.0#, -curModax)
                ' The base level has just been subtracted from every sample; the last sample is
                ' now replaced by a copy of the one before it.
                pulse(UBound(pulse)) = pulse(UBound(pulse) - 1)
                ' For RBW 6 the pulse is resized to mvarSamples elements and its new last element
                ' again copied from the previous one.
                If RBW = 6 Then ReDim Preserve pulse(mvarSamples - 1) : pulse(mvarSamples - 1) = pulse(mvarSamples - 2)
                ' Applies a two-term Hann window to get Z, together with digf and rms, which the
                ' unit conversion needs later. The power spectrum of Z then yields the per-bin
                ' power and the bin width freqinc.
                Call CW.ScaledWindow(pulse, CWAnalysisAdaptor.CWAnalysis.WindowType.HANN_2P, Z, digf, rms)

                ' get power spectrum
                Call CW.AutoPowerSpectrum(Z, 3.125E-05!, Freq, freqinc)

                ' The first spectrum starts the running sum Y; later ones are added bin by bin.
                If i = 1 Then
                    Y = Freq
                Else
                    Y = CW.AddArray(Freq, Y)
                End If

            Next

            ' Dividing by Avg turns the sum into a mean: with Avg at 4, each bin holds a quarter
            ' of the summed power.
            Y = CW.LinEvArray(Y, 1.0# / Avg, 0)

            ' Square root of the summed mean power, taken before any unit scaling, so the RMS
            ' result does not depend on Unit or Scaling.
            AmpBuff = Math.Sqrt(CW.SumArray(Y))

            ' Units 4 to 7 multiply the power by 1,000,000 before conversion; other units pass it
            ' on unchanged.
            Select Case Unit
                Case 4, 5, 6, 7
                    Y = CW.LinEvArray(Y, 1000000.0#, 0)
            End Select

            ' Converts the averaged power to the Scaling and Unit selections, using the bin width
            ' and the window's digf and rms, and writes the result into spectrum.
            Call CW.SpectrumUnitConversion(Y, CWAnalysisAdaptor.CWAnalysis.eSpectType.FREQUENCY_SPECTRUM, Scaling, _
              Unit, freqinc, digf, rms, spectrum)

            ReDim xvals(UBound(spectrum)), yvals(UBound(spectrum))

            With myResult.Data.Rows
                'Graph Values
                .Clear()

                For j = 0 To UBound(spectrum)
                    ' The frequency of bin j is j times the bin width, in kHz rounded to four
                    ' decimals: with a 125 Hz width, bin 3 is 0.375 kHz.
                    xvals(j) = CSng(System.Math.Round(freqinc / 1000.0# * j, 4))
                    yvals(j) = CSng(Val(spectrum(j)))

                    .Add(New Object() {xvals(j), yvals(j)})
                Next
            End With

            ' maxValue - Peak value ,maxi - index of peak value
            CW.MaxMin1D(spectrum, maxValue, maxi, minValue, mini, 0, -1)

            ' The peak value and its bin come from MaxMin1D above. The peak frequency reads xvals
            ' at that bin, so it carries the same kHz rounding as the graph.
            myResult.CalcStats("Data", 1)
            myResult.AddResult(myNV.Peak, maxValue, 1, False)
            myResult.AddResult(myNV.PeakF, xvals(maxi), 1, False)
            myResult.AddResult(myNV.rms, AmpBuff, 1, False)
            myResult.AddResult(myNV.Scaling, GScales(Scaling), 1, False)
            myResult.AddResult(myNV.Units, GUnits(Unit), 1, False)

            ' After the results, the order is: normalization record, data event, grading, timing
            ' info, then results and info events. Logging follows only when the test was not
            ' aborted and not in production mode.
            qst.Normalization.AddResultforRecordNET(TestID, Setup, "", myResult)

            RaiseNewDataAvailable(colResults.Count, 1, -1, 0)

            qst.GradingParameters.GradeTestNet(Me, 0)

            myResult.AddInfo(Me, swTest.ElapsedMilliseconds / 1000.0!, qst.QuasiParameters.CurInfo)

            RaiseNewResultsAvailable({0})
            RaiseNewInfoAvailable()

            If Not qst.QuasiParameters.AbortTest Then
                If Not qst.QuasiParameters.ProductionMode Then
                    qst.QuasiParameters.LogResults(Me, 1, 1, 1, True)
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModId)
        Finally
            ' Cleanup runs on success, abort and exception alike: stress stage 2, field and MR
            ' channel once the field has been read, progress and status.
            If FN Then FileClose(FN)
            If PreConditioning.HasEnabledStressItems Then _
                PreConditioning.RunStress(2)

            If restoreHardware Then
                qst.Hardware.SetField(0, fieldValue)
                qst.Hardware.MRChannel = currentMRChannel
            End If
            qst.QstStatus.Progress = 0
            SetStatusMessage("")
        End Try
    End Sub

    Public Overloads Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
            ' GenericSetDBase sets DBptr. The stress then gets the owning Setup and TestID before
            ' it switches database, so its records follow this test's setup.
            GenericSetDBase(DBptr, NewDBase)

            PreConditioning.OwnerSetupNumber = Setup
            PreConditioning.OwnerTestID = TestID
            PreConditioning.SetDBase(NewDBase)

        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModId)
        End Try
    End Sub


    ' Tests need to implement this function so the Master setup routine can ask tests
    ' to save their most recent parameters

    Public Overrides Sub StoreParameters()
        ' With no connection nothing is saved, including the stress settings.
        If DBptr Is Nothing Then Exit Sub

        Dim RcdSetP As New DataTable
        Dim DataCmd As New OleDbDataAdapter("SELECT * FROM DCSpectrum WHERE Setup=" & CStr(Setup), DBptr)
        Dim MyCmdBldr As OleDbCommandBuilder = New OleDbCommandBuilder(DataCmd)

        ' Brackets quote the column names in the generated commands.
        MyCmdBldr.QuotePrefix = "["
        MyCmdBldr.QuoteSuffix = "]"

        Try
            DBptr.Open()
            DataCmd.UpdateCommand = MyCmdBldr.GetUpdateCommand
            ' An empty fill adds a blank row, which the assignments below fill for this Setup.
            If DataCmd.Fill(RcdSetP) = 0 Then
                RcdSetP.Rows.Add()
            End If

            RcdSetP.Rows(0)("Setup") = Setup
            RcdSetP.Rows(0)("Field") = Field
            RcdSetP.Rows(0)("Avg") = Avg
            ' Stored one-based to match the subtraction in RestoreParameters: index 0 is saved as
            ' 1.
            RcdSetP.Rows(0)("RBW") = RBW + 1
            RcdSetP.Rows(0)("Scale") = Scaling
            RcdSetP.Rows(0)("Unit") = Unit

        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModId)
        End Try

        ' Saving runs in its own Try, so Finally closes the connection even when filling or saving
        ' fails.
        Try ' Save the changes to the DB
            DataCmd.Update(RcdSetP)
            PreConditioning.StoreParametersNew(TestID, Setup)
        Catch ex As Exception
            ExceptionHandler("StoreParameters2", ex, ErrModId)
        Finally
            DBptr.Close()
        End Try

        PreConditioning.StoreParametersNew(TestID, Setup)
    End Sub


    Public Overrides Sub GetSeriesColor(Ridx As Integer, dataColIDX As Integer, ByRef cl As Color, ByRef LineType As Integer)
        ' The result index is 1-based: Ridx 1 takes VividColors(0), and larger indices wrap, so
        ' with 8 colours Ridx 9 gets the first colour again.
        cl = VividColors((Ridx - 1) Mod VividColors.Length)
        LineType = 0
        Return
    End Sub


    ' Root name (Test ID) to be used in generating samples names etc...

    Public Overrides ReadOnly Property TestID As String
        Get
            Return SharedTestID
        End Get
    End Property


    ' Shared name used by sample object before it can instantiate an instance
    Public Shared Shadows SharedTestID As String = "DC Spectrum Test"

    ''' <summary>
    ''' Result names registered in the constructor and used as keys by AddResult in RunTest.
    ''' </summary>
    Public Class NV
        Public Peak As String = "Peak Amp"
        Public PeakF As String = "Peak Freq (kHz)"
        Public rms As String = "RMS (uV)"
        Public amp As String = "Amp"
        Public Units As String = "Units"
        Public Scaling As String = "Scaling"
    End Class

End Class
