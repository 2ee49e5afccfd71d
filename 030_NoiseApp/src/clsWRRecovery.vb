' Runs a write-to-read recovery test on the tester hardware. RunTest sets up the preamp, Popcorn
' capture and synth state, runs the preconditioning stress around the measurement, and calls
' DoRunTest. DoRunTest captures five pulses per cycle, averages them, and records a peak value and
' a recovery time for each cycle into one ResultNet. The detection threshold is either the fixed
' RecoveryThreshold or a percentage above a reference peak measured first with writing disabled.
' Property setters pass values through ValidateTestParameter, whose limits depend on the current
' ReadDuration, NoWrite and BiasOnDuringWrite state. Parameters persist per Setup in the
' WRRecovery table, and the preconditioning stress object stores and restores its own settings
' alongside them.
Imports System.Data.OleDb
Imports Quasi97
Imports CWAnalysis
Imports NoiseApp.clsWRRecovery.WRRecoveryMethods

Public Class clsWRRecovery
    Inherits clsQSTTestNET

    Public Shared SharedTestID As String = "W-R Rec. Test"

    ''' <summary>
    ''' Curve colours for GetSeriesColor, which picks one by data column index modulo the seven
    ''' entries.
    ''' </summary>
    Private SubColors As Color() = New Color() {Color.Blue, Color.Red, Color.Green, Color.Orange, Color.Brown, Color.Magenta, Color.Yellow}
    ''' <summary>
    ''' Connection assigned by SetDBase through GenericSetDBase. RestoreParameters and
    ''' StoreParameters do nothing while it is Nothing, and they open and close it around each use.
    ''' </summary>
    Private Dbptr As OleDbConnection
    ''' <summary>
    ''' Stress run in three phases by RunTest: 1 before gain setup, 3 just before acquisition, 2 in
    ''' the Finally block. It is persisted under this test's ID and Setup.
    ''' </summary>
    Public WithEvents PreConditioning As New clsStress With {.ID = "PreConditioning"}

    Private Const ErrModId As String = "clsWRRecovery: "
    ''' <summary>
    ''' Table that holds one parameter row per Setup, used by CheckRecords, RemoveRecord and the
    ''' store/restore methods.
    ''' </summary>
    Private Const TableName As String = "WRRecovery"

#Region "Added Functionality Required by the TestCalc Module."

    ''' <summary>
    ''' True while DoRunTest measures the reference peak for the percent method;
    ''' ValidateTestParameter then widens the WriteDuration upper limit to 100000.
    ''' </summary>
    Public Property NoWrite As Boolean = False

    ''' <summary>
    ''' WRThreshold compares samples against RecoveryThreshold directly, while WRPercent derives the
    ''' threshold from a reference peak measured at the start of DoRunTest.
    ''' </summary>
    Public Enum WRRecoveryMethods As Byte
        WRThreshold
        WRPercent
    End Enum

    Private _UnivFilter As Short
    Private _RecoveryMethod As WRRecoveryMethods = WRRecoveryMethods.WRThreshold
    ''' <summary>
    ''' Length of the run of samples that must stay at or above the threshold; DoRunTest converts it
    ''' to a sample count using the Popcorn sampling rate.
    ''' </summary>
    Private _RecoveryWindow As Single = 2            'us


    Public Property UnivFilter() As Short
        Get
            Return _UnivFilter
        End Get
        Set(ByVal Value As Short)
            _UnivFilter = Value
        End Set
    End Property

    Public Property RecoveryMethod() As WRRecoveryMethods
        Get
            Return _RecoveryMethod
        End Get
        Set(ByVal Value As WRRecoveryMethods)
            _RecoveryMethod = Value
        End Set
    End Property

    ''' <summary>Time over which to determine amplitude drop to aprove the edge sensitivity test.</summary>
    Public Property RecoveryWindow() As Single
        Get
            Return _RecoveryWindow
        End Get
        Set(ByVal Value As Single)
            _RecoveryWindow = Value
        End Set
    End Property

#End Region

    Private mvarCycles As Integer = 1
    Private mvarWriteCurrent As Single = 40
    Private mvarFrequency As Single = 100
    Private mvarWriteDuration As Single = 50
    Private mvarReadDuration As Single = 10
    Private mvarBiasOnDuringWrite As Boolean = False
    Private mvarGain As Short = 1
    Private mvarRecoveryThreshold As Single = 40
    Private mvarRecoveryPercent As Single = 30
    ''' <summary>
    ''' Result row names registered in the constructor and used as keys when DoRunTest adds
    ''' per-cycle values.
    ''' </summary>
    Private Class NVRes
        Public RecTime As String = "Recovery Time (us)"
        Public PkVal As String = "Peak Value (uV)"
    End Class
    Private myNv As New NVRes

    ''' <summary>
    ''' DoRunTest raises this once per cycle with the 0-based cycle index, the time axis and the
    ''' averaged waveform, labelled with the 1-based cycle number. RunTest raises it first with -1
    ''' and no arrays.
    ''' </summary>
    Public Event NewRawDataAvailable(SubsNum As Integer, xdat As Single(), ydat As Single(), lbl As String)

    Public Delegate Sub delOnNewrawData(subsnum As Integer, xdat As Single(), ydat As Single(), lbl As String)

#Region "Pop needed methods."

    ''' <summary>
    ''' Plain stored settings that the test itself never reads; they are exposed as members of this
    ''' object.
    ''' </summary>
    Public Property AcquireDuringDelay As Boolean = True

    Public Property AmpQualDelay As Single = 0

    Public Property AmpQualify As Boolean
        Get
            'this test always requires amplitude qualification.
            ' The setter ignores its value, so amplitude qualification is always on and
            ' SetWRRecoveryParams passes True to the synth board.
            Return True
        End Get
        Set(value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Plain stored setting; this class neither sets nor reads it.
    ''' </summary>
    Public Property CycleDelayDuration As Single

    Public Property RateQualify As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)
            'do nothing since it is not settable.
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Writes go to the field without validation through ValidateTestParameter. The hardware
    ''' capability check can override the requested value.
    ''' </summary>
    Public Property BiasOnDuringWrite As Boolean
        Get
            Return mvarBiasOnDuringWrite
        End Get
        Set(ByVal Value As Boolean)

            'Need to check at this point - "Bias Off During GYR Test" is not compatible with some hardware configurations.
            If Not Value And Not hdwBiasOFFDuringWriteSupport() Then
                MyMesgBox("Bias Off During W/R Recovery Test Not available for this hardware.", MsgBoxStyle.SystemModal, "NoiseApp")
                Value = True
            End If

            mvarBiasOnDuringWrite = Value
        End Set
    End Property

    Public Property Gain As Short

        Get
            Return mvarGain
        End Get

        Set(ByVal iGain As Short)
            ' Values outside 0 to 4 are rejected by ValidateItem and the previous gain is kept.
            If ValidateItem(iGain, 0, 4, "W/R Recovery Test: Gain") Then mvarGain = iGain
        End Set

    End Property

    Public Overrides Property Cycles() As Integer
        Get
            Return mvarCycles
        End Get
        Set(ByVal Value As Integer)
            ' Setters like this one store the value only when ValidateTestParameter accepts it;
            ' otherwise the old value silently remains.
            If ValidateTestParameter("Cycles", Value) Then mvarCycles = Value
        End Set
    End Property

    Public Property ReadDuration() As Single
        Get
            Return mvarReadDuration
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("ReadDuration", Value) Then mvarReadDuration = Value
        End Set
    End Property

    ''' <summary>
    ''' Always reports 0 and discards writes, so anything reading the delay from this test sees no
    ''' delay.
    ''' </summary>
    Public Property DelayDuration() As Single
        Get
            Return 0
        End Get
        Set(value As Single)
            'nothing to do here since setting to delays as that for this test has no delay times associated with it.
        End Set
    End Property

    Public Property WriteDuration() As Single
        Get
            Return mvarWriteDuration
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("WriteDuration", Value) Then mvarWriteDuration = Value
        End Set
    End Property

    Public Property Frequency() As Single
        Get
            Return mvarFrequency
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("Frequency", Value) Then mvarFrequency = Value
        End Set
    End Property

    Public Property WriteCurrent() As Single
        Get
            Return mvarWriteCurrent
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("WriteCurrent", Value) Then mvarWriteCurrent = Value
        End Set
    End Property

    Public Property RecoveryPercent As Single
        Get
            Return mvarRecoveryPercent
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("RecoveryPercent", Value) Then mvarRecoveryPercent = Value
        End Set
    End Property

    Public Property RecoveryThreshold As Single
        Get
            Return mvarRecoveryThreshold
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("RecoveryThreshold", Value) Then mvarRecoveryThreshold = Value
        End Set
    End Property


    ''' <summary>
    ''' Performs the measurement once the hardware is configured by RunTest. It optionally measures
    ''' a reference peak, builds the run sequence once, then for each cycle runs 5 pulses, averages
    ''' them, and scans for recovery. Hardware bias state is restored in Finally even when an
    ''' exception or an unsupported Popcorn mode ends the run early.
    ''' </summary>
    Private Sub DoRunTest(ByRef varrslt As ResultNet, Cycle As Short)
        Dim Xcrn(0) As Single
        Dim Ycrn(0) As Single
        Dim indx(1, 0) As Integer
        Dim DatLen As Integer
        Dim GoodTestCnt As Integer
        Dim iCycle As Short
        Dim curBiasOnDuringWrite As Boolean
        Dim SampleSize As Integer
        Dim curResult As Single
        Dim crnDBMax As Double, crnDBMin As Double
        Dim CrnDBMaxI As Integer, CrnDBMinI As Integer
        Dim startEvent As Short

        Try
            'Need to save current bias off during write status so that it may be restored.
            curBiasOnDuringWrite = QST.Hardware.BiasOnDuringWrite
            QST.Hardware.BiasOnDuringWrite = mvarBiasOnDuringWrite
            ' Bias control is enabled on the synth here and disabled again in Finally with the
            ' same bias-during-write flag.
            QST.SynthBoardParameters.SetSynthBiasControl(True, mvarBiasOnDuringWrite, -2, -2)

            ' A frequency of 0 turns the oscillator off, matching the Frequency validation that
            ' allows 0 on some synth boards.
            If mvarFrequency = 0F Then QST.Hardware.OscSwitch = False Else QST.Hardware.OscSwitch = True

            Dim curPctTh As Single

            If RecoveryMethod = WRRecoveryMethods.WRPercent Then

                'Establish the Pk value over 5 reads.
                SampleSize = 5
                ' The reference peak is read with NoWrite set and bias forced on. Both are changed
                ' before GenerateRunSeqNew is given this object, and NoWrite also changes the
                ' WriteDuration range in ValidateTestParameter.
                NoWrite = True

                Dim curBOW As Boolean = BiasOnDuringWrite
                ' Setting True passes the hardware check without a message. The previous value is
                ' put back once the reference threshold is computed.
                BiasOnDuringWrite = True

                QST.SynthBoardParameters.GenerateRunSeqNew(Me)
                QST.SynthBoardParameters.RunSequence(SampleSize)
                ' Waits for all pulses to finish: sequence time in microseconds times the pulse
                ' count, converted to milliseconds, plus the I/O hold-off. For example, 200 us x 5
                ' = 1000 us gives 1 ms plus the hold-off.
                NoiseAppFunctions.GTimer.WaitDoEvents(QST.SynthBoardParameters.SequenceTime_uS * SampleSize / 1000.0F + IOHoldOffTimeMS)
                Popcrn.CaptureWaveformNew(Xcrn, Ycrn, indx, DatLen, 3, Me)

                Select Case QST.QSTHardware.TesterConfig
                    Case CONFIG2XHGA
                        ' Under CONFIG2XHGA the first 60 samples of every pulse are dropped before
                        ' averaging and peak finding.
                        startEvent = 60
                    Case Else
                        startEvent = 0
                End Select

                Dim tempArr() As Single
                'Next comparison "<" was "<=" - it should be "<".
                If Ycrn.Length < DatLen * SampleSize Then
                    'Something has gone wrong - reduce the number of pulses used.
                    SampleSize = Math.Max(1, Ycrn.Length \ DatLen - 1)
                End If

                ' Each pulse occupies DatLen samples in Ycrn. The samples from startEvent to the
                ' end of each pulse are summed across pulses, then scaled by 1/SampleSize with
                ' zero offset, which gives the per-sample average.
                tempArr = gCWAnalysis.Subset1D(Ycrn, startEvent, DatLen - startEvent)
                For idx As Short = 1 To SampleSize - 1
                    tempArr = gCWAnalysis.AddArray(tempArr, gCWAnalysis.Subset1D(Ycrn, startEvent + DatLen * idx, DatLen - startEvent))
                Next

                tempArr = gCWAnalysis.LinEvArray(tempArr, 1 / SampleSize, 0)

                gCWAnalysis.MaxMin1D(tempArr,
                                     crnDBMax, CrnDBMaxI,
                                     crnDBMin, CrnDBMinI,
                                     0, -1)

                ' The threshold lies RecoveryPercent above the larger magnitude of the reference
                ' peaks. For example, max 50 and min -40 with 30% gives 1.3 x 50 = 65.
                curPctTh = (1 + RecoveryPercent / 100) * Math.Max(Math.Abs(crnDBMax), Math.Abs(crnDBMin))
                BiasOnDuringWrite = curBOW

            Else
                curPctTh = RecoveryThreshold
            End If

            'Ensure that all pulses are monitored. - Is this correct in the DF case?
            NoWrite = False
            ' The run sequence is built once with writing enabled and reused by every cycle below.
            QST.SynthBoardParameters.GenerateRunSeqNew(Me)

            For iCycle = 0 To mvarCycles - 1

                ' Reset each cycle because the length check below may have reduced it on an
                ' earlier cycle.
                SampleSize = 5

                QST.SynthBoardParameters.RunSequence(SampleSize)
                NoiseAppFunctions.GTimer.WaitDoEvents(QST.SynthBoardParameters.SequenceTime_uS * SampleSize / 1000.0F + IOHoldOffTimeMS)

                'Capture with data separation - whole sweep for DP Test.
                Select Case Val(Popcrn.popEE.EEGetField(5))
                    Case PopcornMode.Oscilloscope
                        Popcrn.CaptureWaveformNew(Xcrn, Ycrn, indx, DatLen, 3, Me)
                    Case PopcornMode.Histogram
                        Popcrn.CaptureWaveform2New(Xcrn, Ycrn, indx, DatLen, 3, Me)
                    Case PopcornMode.RAW
                        Popcrn.CaptureWaveformRaw(Xcrn, Ycrn, indx, DatLen, 3)
                    Case PopcornMode.RAWFIFO
                        Popcrn.CaptureWaveformRawFifo(Xcrn, Ycrn, indx, DatLen, 3)
                    Case Else
                        MyMesgBox("W/R Recovery Test not valid for this Popcorn Mode.", MsgBoxStyle.SystemModal, "NoiseApp")
                        Exit Sub
                End Select

                Select Case QST.QSTHardware.TesterConfig
                    Case CONFIG2XHGA
                        startEvent = 60
                    Case Else
                        startEvent = 0
                End Select

                ' A short capture reduces the pulse count to whole pulses minus one, never below
                ' 1. For example, 4200 samples with DatLen 1000 gives 4 - 1 = 3 pulses.
                If Ycrn.Length < DatLen * SampleSize Then
                    SampleSize = Math.Max(1, Ycrn.Length \ DatLen - 1)
                End If

                Dim tempArr() As Single
                tempArr = gCWAnalysis.Subset1D(Ycrn, startEvent, DatLen - startEvent)
                For idx As Short = 1 To SampleSize - 1
                    tempArr = gCWAnalysis.AddArray(tempArr, gCWAnalysis.Subset1D(Ycrn, startEvent + DatLen * idx, DatLen - startEvent))
                Next

                tempArr = gCWAnalysis.LinEvArray(tempArr, 1 / SampleSize, 0)
                gCWAnalysis.MaxMin1D(tempArr,
                                     crnDBMax, CrnDBMaxI,
                                     crnDBMin, CrnDBMinI,
                                     0, -1)

                Dim iXrslt() As Single
                ' Time axis for the averaged pulse, offset by startEvent in the same way so that
                ' indexes line up with tempArr.
                iXrslt = gCWAnalysis.Subset1D(Xcrn, startEvent, DatLen - startEvent)

                curResult = 0
                GoodTestCnt = 0

                ' Reciprocal of the sampling rate, i.e. the time per sample.
                Dim rSamplingRate As Single = 1 / QST.Popcorn2Parameters.SamplingRate

                'Must sample over the recovery time window meeting or exceeding the recovery threshold.
                'Look at the first sample window and determine if all values meet or exceed the recoveryThreshold.
                'If yes, then capture the slope over the whole window, else move the sampling window forward.
                Dim NoSPFW As Short = CShort(RecoveryWindow / rSamplingRate + 1)

                ' If the threshold exceeds both the positive peak and the magnitude of the
                ' negative peak, no sample can qualify and the recovery time stays 0.
                If Not (curPctTh > crnDBMax And curPctTh > Math.Abs(crnDBMin)) Then

                    ' Scans backwards from the last sample, counting consecutive samples whose
                    ' magnitude reaches the threshold; any sample below it resets the count. Any
                    ' qualifying sample sets the result to 1000, which stands if no full run is
                    ' found or the run touches the end of the data.
                    For i As Integer = UBound(tempArr) To 0 Step -1

                        If Math.Abs(tempArr(i)) >= curPctTh Then
                            GoodTestCnt += 1
                            curResult = 1000
                        Else
                            GoodTestCnt = 0
                        End If

                        If GoodTestCnt = NoSPFW Then

                            ' A run that ends at the final sample gives i + NoSPFW = UBound + 1.
                            ' This is treated as insufficient, and the result keeps 1000.
                            If i + NoSPFW > UBound(tempArr) Then
                                'There is insufficient window remaining to find a monotonic decreasing slope.
                                Exit For
                            End If

                            ' Recovery time is the x value just after the run of NoSPFW qualifying
                            ' samples, i.e. the run nearest the end of the pulse.
                            curResult = iXrslt(i + NoSPFW)
                            Exit For
                        End If
                    Next
                End If

                'Need to store the Bigger of the + and - values found (consistent with old approach).
                If Math.Abs(crnDBMax) > Math.Abs(crnDBMin) Then
                    ' The signed value of whichever peak has the larger magnitude is stored, so a
                    ' negative peak is kept with its sign.
                    varrslt.AddResult(myNv.PkVal, crnDBMax, iCycle + 1, False)
                Else
                    varrslt.AddResult(myNv.PkVal, crnDBMin, iCycle + 1, False)
                End If


                varrslt.AddResult(myNv.RecTime, curResult, iCycle + 1, False)

                RaiseEvent NewRawDataAvailable(iCycle, iXrslt, tempArr, (iCycle + 1).ToString)

            Next
        Catch ex As Exception
            ExceptionHandler("DoRunTest", ex, ErrModId)
        Finally
            ' Cleanup runs whatever happens above: bias control off and the saved hardware
            ' bias-during-write state back.
            QST.QstStatus.Progress = 0
            QST.SynthBoardParameters.SetSynthBiasControl(False, mvarBiasOnDuringWrite, -2, -2)
            'restore bias off during write situation.
            QST.Hardware.BiasOnDuringWrite = curBiasOnDuringWrite
        End Try


    End Sub

    ''' <summary>
    ''' Fixes synth qualification for this test: rate qualification off and amplitude qualification
    ''' on, because both getters return constants. Popcorn also captures only one event per cycle.
    ''' </summary>
    Public Sub SetWRRecoveryParams()

        Popcrn.MultiEventsPerCycle = False
        QST.SynthBoardParameters.RateQualify = RateQualify
        QST.SynthBoardParameters.AmpQualify = AmpQualify

    End Sub

    ''' <summary>
    ''' Registers the result names and the parameter list that ResultNet.AddParameters later copies
    ''' into each result. Only the iACChannel interface is required.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Try
            RegisterResults(myNv)

            'Parameter Code is needed.
            colParameters.Add(New clsTestParam("Cycles", "Cycles", Me, mvarCycles.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Filter", "UnivFilter", Me, UnivFilter.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Gain", "Gain", Me, Gain.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Bias On During Write", "BiasOnDuringWrite", Me, BiasOnDuringWrite.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Read Duration (us)", "ReadDuration", Me, ReadDuration.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Write Duration (us)", "WriteDuration", Me, WriteDuration.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Write Current (mA)", "WriteCurrent", Me, WriteCurrent.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Frequency (MHz)", "Frequency", Me, Frequency.GetType(), True, True, Nothing, Nothing))
            ' Registered with both flags False, unlike the others; its value comes from Popcorn
            ' and its setter ignores writes.
            colParameters.Add(New clsTestParam("Preamp Gain", "PreampGain", Me, PreampGain.GetType(), False, False, Nothing, Nothing))

            RequiredChannelInterface = New String() {"iACChannel"}

        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModId)
        End Try

    End Sub

    Public Property PreampGain As Single
        Get
            Return Popcrn.PreampRdxRdyGain
        End Get
        Set(value As Single)
            'Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Returns True when the named value is inside its allowed range, checked through ValidateItem
    ''' with a message label built from TestID and UserName. Unknown names return False, so any
    ''' setter that passes one never stores its value. Exceptions are reported and give False.
    ''' </summary>
    Public Function ValidateTestParameter(ByVal paramname As String, ByRef thisParam As Object) As Boolean

        Try

            Dim v As Double, maxInp As Double

            Select Case paramname
                Case "ReadDuration"

                    Return ValidateItem(thisParam, 1, 50, TestID & "." & UserName & " : " & paramname)

                Case "WriteDuration"

                    ' The lower WriteDuration limit is the current ReadDuration. When writing is
                    ' active and bias is off, it is raised to at least MinimumWriteTime/10 and the
                    ' upper limit drops to 10000; otherwise the upper limit is 100000.
                    maxInp = mvarReadDuration  'mvarWriteDuration
                    If Not NoWrite And Not BiasOnDuringWrite Then
                        If maxInp < QST.TimingParameters.MinimumWriteTime / 10.0F Then maxInp = QST.TimingParameters.MinimumWriteTime / 10.0F
                        v = 10000.0
                    Else
                        v = 100000.0
                    End If

                    Return ValidateItem(thisParam, maxInp, v, TestID & "." & UserName & " : " & paramname)

                Case "WriteCurrent"

                    Return ValidateItem(thisParam, QST.CurPreampParameters.WriteCurrentMin, QST.CurPreampParameters.WriteCurrentMax, TestID & "." & UserName & " : " & paramname)

                Case "Threshold", "RecoveryThreshold"
                    ' Without Popcorn the upper limit is fixed at 800. Otherwise it is the Popcorn
                    ' maximum threshold divided by the preamp gain and scaled by 1e6, rounded to
                    ' one decimal. The lower limit is always the Popcorn threshold resolution.
                    If Not Popcrn.Present Then
                        maxInp = 800       'value needed to make timing work.
                    Else
                        maxInp = Math.Round((Popcrn.AmpThresholdMax / Popcrn.PreampRdxRdyGain * 1000000), 1)
                    End If
                    Return ValidateItem(thisParam, Popcrn.GetAmpThresholdResolution, maxInp, TestID & "." & UserName & " : " & paramname)

                Case "Cycles"
                    Return ValidateItem(thisParam, 1, 65000, TestID & "." & UserName & " : " & paramname)

                Case "Frequency"
                    ' Zero is accepted without range checking only when the last character of the
                    ' synth EEPROM read field compares at or above "I"; other values must lie
                    ' between 12.5 and 400.
                    If CType(thisParam, Single) = 0 And Right(QST.SynthBoardParameters.SynthEE.EEGetReadField(1), 1) >= "I" Then
                        Return True
                    Else
                        Return ValidateItem(thisParam, 12.5, 400, TestID & "." & UserName & " : " & paramname)
                    End If

                Case "RecoveryPercent"
                    Return ValidateItem(thisParam, 0.1, 99.9, TestID & "." & UserName & " : " & paramname)

                Case Else
                    Return False

            End Select
        Catch ex As Exception
            ExceptionHandler("ValidateTestParameter", ex, ErrModId)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Checks the WRRecovery table through the shared generic helper, keyed by this test's table
    ''' name.
    ''' </summary>
    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, TableName)
    End Function

    ''' <summary>
    ''' Clears every stored result of this test, then tells listeners whether to refresh the plot.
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
            Return True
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
    ''' Deletes this Setup's WRRecovery row and then the preconditioning stress's own stored record.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(Dbptr, TableName)
        If PreConditioning IsNot Nothing Then _
            PreConditioning.DeleteStressFromDB()
    End Sub

    ''' <summary>
    ''' Loads this Setup's row, first inserting a row containing only Setup if none exists. Most
    ''' fields go straight into backing fields without validation. Cycles, RecoveryMethod and
    ''' RecoveryWindow go through their properties, so an invalid Cycles value leaves the current
    ''' one. The stress settings are restored next, then listeners are notified.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim R As OleDbDataReader
        Dim updateParams As Boolean

        If Dbptr Is Nothing Then Exit Sub
        Try
            Dbptr.Open()
            Dim cmReadTest As New OleDbCommand("SELECT * FROM WRRecovery WHERE Setup=" & Setup, Dbptr)
            cmReadTest.ExecuteScalar()
            R = cmReadTest.ExecuteReader
            If Not R.Read Then
                R.Close()
                ' Setup is concatenated into the SQL text and must be numeric for the statement to
                ' parse.
                Dim cmAddRecord As New OleDbCommand("INSERT INTO WRRecovery (Setup) VALUES (" & Setup & ")", Dbptr)
                cmAddRecord.ExecuteNonQuery()
                cmReadTest.ExecuteNonQuery()
                R = cmReadTest.ExecuteReader
                R.Read()
            End If
            If R IsNot Nothing Then
                Cycles = R("Cycles")
                UnivFilter = R("Filter")
                mvarWriteCurrent = R("WriteCurrent")
                mvarFrequency = R("Frequency")
                mvarWriteDuration = R("WriteDuration")
                mvarReadDuration = R("ReadDuration")
                mvarBiasOnDuringWrite = R("BiasOnDuringWrite")
                mvarRecoveryThreshold = R("RecoveryThreshold")
                mvarRecoveryPercent = R("RecoveryPercent")
                RecoveryMethod = R("RecoveryMethod")
                RecoveryWindow = R("RecoveryWindow")
                mvarGain = R("Gain")
            End If
            PreConditioning.RestoreParameters(TestID, Setup)
            If updateParams Then
                StoreParameters()
            End If
            RaiseRestoreParams()
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModId)
        Finally
            If Dbptr.State = ConnectionState.Open Then Dbptr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' True only when the QST hardware is present but Popcorn or the synth board is missing; with
    ''' no QST hardware the test reports itself available.
    ''' </summary>
    Public Overrides ReadOnly Property TestNotAvailable As Boolean
        Get
            Return QST.QSTHardware.Present And (Not Popcrn.Present Or Not QST.SynthBoardParameters.Present)
        End Get
    End Property

    ''' <summary>
    ''' Orchestrates one run: it saves and overrides hardware state, runs the stress phases, and
    ''' calls DoRunTest to fill one ResultNet inserted at the front of colResults. It then adds
    ''' parameters, stats, grading and info, and logs outside production mode. Finally restores
    ''' preamp, dual-channel mode, gain, clamp delay, frequency, write current, oscillator and
    ''' sensors even after an exception.
    ''' </summary>
    Public Overrides Sub RunTest()
        Dim curResult As New ResultNet
        Dim curFreq As Single
        Dim curWC As Single
        Dim savedOscSwitch As Boolean
        Dim gnsel As Short
        Dim curDualChanMde As Boolean
        Dim wkTimer As New CStopWatchMM
        Dim k As Short

        ' Nothing runs and no result is created when no head is selected.
        If QST.QuasiParameters.CurrentHead = -1 Then Exit Sub

        Try
            QST.Normalization.InitTest(TestID, -1)
            QST.Normalization.GetAdaptParam(TestID, Setup, "", 0)

            curDualChanMde = QST.Hardware.DualChanMode
            QST.Hardware.DualChanMode = False

            SetWRRecoveryParams()

            ' Blocks, while still pumping UI messages, until the preheat timer is disabled.
            Do While QST.GetMainModNew.tmrPreHeatEnabled
                System.Windows.Forms.Application.DoEvents()
            Loop

            If QST.OptionsParameters.AutoClearResults Then _
                ClearResults()

            QST.Hardware.PreampABHV(False)

            UTILS.SetStatusMessage("Running " & TestIDandSetup)
            QST.Hardware.SensorsEnabled = False

            RaiseEvent NewRawDataAvailable(-1, Nothing, Nothing, "")

            'curr irdrop:doConstantcurrent:m_freq:w_current:delays
            curFreq = QST.SystemParameters.DefaultWriteFrequency
            curWC = QST.SystemParameters.DefaultWriteCurrent
            savedOscSwitch = QST.Hardware.OscSwitch

            PreConditioning.RunStress(1)

            gnsel = Popcrn.GainSelect
            Popcrn.GainSelect = Gain

            'The Popcorn thresholds must be set to ensure that all data is acquired independent of the test threshold values.
            Popcrn.AmpThreshold = Popcrn.GetAmpThresholdResolution() / 1000000 * Popcrn.PreampRdxRdyGain
            wkTimer.Reset()

            colResults.Insert(0, curResult)
            If mvarFrequency <> 0 Then QST.SynthBoardParameters.Frequency = mvarFrequency
            UnivInterf.Filter = UnivFilter
            QST.Hardware.PrWriteCurrent = mvarWriteCurrent
            SetProperClampDelay(False)
            Popcrn.OperMode = PopcornMode.RAWFIFO

            PreConditioning.RunStress(3)

            ' Cycle 1 uses the existing result column; each further cycle gets a column named C2,
            ' C3 and so on, to match the 1-based cycle numbers DoRunTest passes to AddResult.
            For k = 2 To mvarCycles
                curResult.Results.Columns.Add("C" & k.ToString)
            Next

            DoRunTest(curResult, k)

            curResult.AddParameters(colParameters)
            curResult.AddStressParameters(PreConditioning, PreConditioning.ID)

            curResult.CalcStats("Result", 0)

            RaiseNewDataAvailable(colResults.Count, 0, -1, -1)

            QST.Normalization.AddResultforRecordNET(TestID, Setup, "", curResult)

            QST.GradingParameters.GradeTestNet(Me, 0)

            curResult.AddInfo(Me, wkTimer.ElapsedMilliseconds * 0.001!, QST.QuasiParameters.CurInfo)

            RaiseNewResultsAvailable({0})

            RaiseNewInfoAvailable()

            If Not AbortTest AndAlso Not QST.QuasiParameters.ProductionMode Then
                QST.QuasiParameters.LogResults(Me, 1, 1, 1, True)
            End If

        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModId)
        Finally
            QST.Hardware.PreampABHV(True)
            QST.Hardware.DualChanMode = curDualChanMde
            'Restore Popcorn
            If gnsel >= 0 Then Popcrn.GainSelect = gnsel
            PreConditioning.RunStress(2)

            'Restore Clamp Delay
            Popcrn.ClampDelay = 0
            'Restore synth frequency
            If curFreq <> 0 Then QST.SynthBoardParameters.Frequency = curFreq
            'Restore hardware current
            QST.Hardware.PrWriteCurrent = curWC
            QST.Hardware.OscSwitch = savedOscSwitch
            QST.Hardware.SensorsEnabled = True
        End Try

    End Sub

    Public Overrides Sub SetDBase(ByRef NewDBase As String,
                                  Optional ByRef voidParam As Object = Nothing)
        ' Points the stress object at the same database, keyed by this test's ID and Setup, so its
        ' records travel with this test's row.
        GenericSetDBase(Dbptr, NewDBase)
        PreConditioning.OwnerSetupNumber = Setup
        PreConditioning.OwnerTestID = TestID
        PreConditioning.SetDBase(NewDBase, Nothing)
    End Sub

    ''' <summary>
    ''' Writes all parameters into this Setup's row, adding the row if the select finds none. Column
    ''' names are bracket-quoted by the command builder. Update runs in its own Try, so a failure
    ''' while filling the row still lets the adapter attempt the write, and the connection is closed
    ''' in Finally either way.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Dbptr Is Nothing Then Exit Sub
        Dim DBTab As New DataTable
        Dim DBCmdSel As String = "SELECT * FROM WRRecovery WHERE Setup=" & Setup
        Dim DBDAdpt = New OleDbDataAdapter(DBCmdSel, Dbptr)
        Dim DBCmdB As New OleDbCommandBuilder(DBDAdpt)

        DBCmdB.QuotePrefix = "["
        DBCmdB.QuoteSuffix = "]"
        Try
            Dbptr.Open()
            DBDAdpt.UpdateCommand = DBCmdB.GetUpdateCommand()
            If DBDAdpt.Fill(DBTab) = 0 Then
                DBTab.Rows.Add()
            End If

            DBTab.Rows(0)("Setup") = Setup
            DBTab.Rows(0)("Cycles") = Cycles
            DBTab.Rows(0)("Filter") = UnivFilter
            DBTab.Rows(0)("WriteCurrent") = WriteCurrent
            DBTab.Rows(0)("Frequency") = Frequency
            DBTab.Rows(0)("WriteDuration") = WriteDuration
            DBTab.Rows(0)("ReadDuration") = ReadDuration
            DBTab.Rows(0)("BiasOnDuringWrite") = BiasOnDuringWrite
            DBTab.Rows(0)("RecoveryThreshold") = RecoveryThreshold
            DBTab.Rows(0)("RecoveryMethod") = RecoveryMethod
            DBTab.Rows(0)("RecoveryPercent") = RecoveryPercent
            DBTab.Rows(0)("RecoveryWindow") = RecoveryWindow
            ' Gain is written from the backing field; the other columns go through their property
            ' getters.
            DBTab.Rows(0)("Gain") = mvarGain

        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModId)
        End Try
        Try
            DBDAdpt.Update(DBTab)
            PreConditioning.StoreParametersNew(TestID, Setup)
        Catch ex As Exception
            ExceptionHandler("StoreParameters2", ex, ErrModId)
        Finally
            Dbptr.Close()
        End Try
    End Sub

    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property

    ''' <summary>
    ''' Colour depends only on the data column index. For example, column 8 gives 8 mod 7 = 1, which
    ''' is Red, and the line type is always 0.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(Ridx As Integer, dataColIDX As Integer, ByRef cl As Color, ByRef LineType As Integer)
        cl = SubColors(dataColIDX Mod SubColors.Length)
        LineType = 0
    End Sub

    Public Property TotCurves As Integer
End Class
