' Runs a noise test over a list of magnetic field values. At each field, a bisection on the Popcrn
' amplitude threshold finds the level where counts begin. The threshold is then lowered step by
' step, and the count per cycle at each step is recorded in THData until it reaches
' mvarMaxCountPercentage. After the sweep, CalcMAN reduces each field's rows to one result row:
' the field, a count-weighted sum of thresholds, and the highest threshold that still counted.
' RunTest fixes the order: validate, save hardware state, precondition, configure the boards,
' build the sweep list, sweep, compute, grade, log, and restore hardware in its Finally block.
' Parameters persist in the SAMNoise table through SetDBase, RestoreParameters and
' StoreParameters, which also carry the PreConditioning stress settings.
Imports Quasi97
Public Class clsMAN
    Inherits clsQSTTestNET
    ''' <summary>
    ''' Connection set by SetDBase and cleared by RemoveRecord. RestoreParameters and
    ''' StoreParameters do nothing while it is Nothing, and each opens and closes it around its own
    ''' work.
    ''' </summary>
    Private Dbptr As OleDb.OleDbConnection
    ''' <summary>
    ''' Stress run in stages by RunTest (RunStress 1 and 3 before the sweep, 2 in the Finally
    ''' block). It is saved, restored and deleted alongside this test's database row.
    ''' </summary>
    Public PreConditioning As New clsStress With {.ID = "PreConditioning"}

    Private Const ErrModID As String = "clsMAN: "
    ''' <summary>
    ''' Used by CheckRecords and RemoveRecord. The SQL in RestoreParameters and StoreParameters
    ''' names the same table literally, so a rename must change both.
    ''' </summary>
    Private Const TableName As String = "SAMNoise"
    Private myNv As New NVRes
    Public Shared SharedTestID As String = "M.A.N. Test"
    Public Property NoWrite As Boolean = False
    Public Property UnivFilter As Short = 1
    Private mvarCycles As Integer = 100
    Private mvarWriteCurrent As Single = 40
    Private mvarFrequency As Single = 100
    Private mvarWriteDuration As Single = 50
    Private mvarDelayDuration As Single = 10
    Private mvarReadDuration As Single = 10
    Private mvarBiasOnDuringWrite As Boolean = False
    ''' <summary>
    ''' The defaults give a linear sweep from -250 to 250 Oe in 25 Oe steps, which is 21 field
    ''' values.
    ''' </summary>
    Private mvarFromField As Single = -250
    Private mvarToField As Single = 250
    Private mvarIncField As Single = 25
    Public Property DiscreteSweep As Boolean = False
    ''' <summary>
    ''' Field values in sweep order. SetSweepValList rebuilds the list at the start of each run and
    ''' DoRunSweep consumes it.
    ''' </summary>
    Private SweepValList As New List(Of Single)
    Private StartThresh As Single = 100
    ''' <summary>
    ''' Threshold step in the user (gain-referred) scale. RunTest sets it from the pop board's
    ''' amplitude threshold resolution before the sweep, and DoRunMANTest lowers the threshold by
    ''' this much per reading.
    ''' </summary>
    Private MinThreshJump As Single
    Private FirstThresh As Boolean = True
    ''' <summary>
    ''' Count-per-cycle ratio at which DoRunMANTest stops lowering the threshold; 1 means as many
    ''' counts as cycles.
    ''' </summary>
    Private mvarMaxCountPercentage As Single = 1
    ''' <summary>
    ''' Cached upper limit for Threshold in the user scale. It stays zero until the Threshold setter
    ''' first computes it.
    ''' </summary>
    Private MaxThresh As Single
    ''' <summary>
    ''' Raw readings of the whole sweep, one row per threshold step. The columns are count per
    ''' cycle, threshold and field, in that order, and CalcMAN reads them by index.
    ''' </summary>
    Private THData As New DataTable
    Public Property DiscreteVals As String = ""
    ''' <summary>
    ''' Hardware bias flag held between the True and the False call of ConfigureForPopcornCount.
    ''' </summary>
    Private SavedBiasOnDuringWrite As Boolean

#Region "Properties"
    Public Property FromField As Single
        Get
            Return mvarFromField
        End Get
        Set(value As Single)
            ' ValidateItem rejects out-of-range values and the previous value is kept. The range
            ' is symmetric around zero at the system's maximum field.
            If UTILS.ValidateItem(value, -QST.SystemParameters.MaximumField, QST.SystemParameters.MaximumField, "From Field (Oe)") Then
                mvarFromField = value
            End If
        End Set
    End Property
    Public Property ToField As Single
        Get
            Return mvarToField
        End Get
        Set(value As Single)
            If UTILS.ValidateItem(value, -QST.SystemParameters.MaximumField, QST.SystemParameters.MaximumField, "clsMAN: To Field (Oe)") Then
                mvarToField = value
            End If
        End Set
    End Property
    Public Property IncField As Single
        Get
            Return mvarIncField
        End Get
        Set(value As Single)
            ' The step must be at least 1 Oe. ValidateSweepParameters later checks it again
            ' against MaximumField instead of this 3000 cap.
            Const maxval As Single = 3000
            If UTILS.ValidateItem(value, 1, maxval, "clsMAN: Inc (Oe)") Then
                mvarIncField = value
            End If
        End Set
    End Property
    Public Property BiasOnDuringWrite() As Boolean
        Get
            Return mvarBiasOnDuringWrite
        End Get
        Set(Value As Boolean)
            ' Clearing the flag on hardware without bias-off support shows a message and stores
            ' True instead, so this setter never stores False there.
            If Not Value And Not hdwBiasOFFDuringWriteSupport() Then
                UTILS.MyMesgBox("Bias Off During M.A.N. Test Not available for this hardware.", MsgBoxStyle.SystemModal, "NoiseApp")
                Value = True
            End If
            mvarBiasOnDuringWrite = Value
        End Set
    End Property
    ''' <summary>
    ''' RateQualify and AmpQualify return fixed values (off and on) and ignore their setters.
    ''' SetMANTestParams pushes these values to the synth board.
    ''' </summary>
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
    ''' Upper limits used by ValidateTestParameter for ReadDuration and DelayDuration.
    ''' </summary>
    Public ReadOnly Property ReadDurationMax As Single
        Get
            Return 100000
        End Get
    End Property
    Public ReadOnly Property DelayDurationMax As Single
        Get
            Return 100000
        End Get
    End Property
    ''' <summary>
    ''' Each timing and current setter delegates to ValidateTestParameter and keeps the old value on
    ''' rejection.
    ''' </summary>
    Public Property ReadDuration As Single
        Get
            Return mvarReadDuration
        End Get
        Set(Value As Single)
            If ValidateTestParameter("ReadDuration", Value) Then
                mvarReadDuration = Value
            End If
        End Set
    End Property
    Public Property DelayDuration As Single
        Get
            Return mvarDelayDuration
        End Get
        Set(Value As Single)
            If ValidateTestParameter("DelayDuration", Value) Then
                mvarDelayDuration = Value
            End If
        End Set
    End Property
    Public Property WriteDuration As Single
        Get
            Return mvarWriteDuration
        End Get
        Set(Value As Single)
            If ValidateTestParameter("WriteDuration", Value) Then
                mvarWriteDuration = Value
            End If
        End Set
    End Property
    Public Property Frequency As Single
        Get
            Return mvarFrequency
        End Get
        Set(Value As Single)
            If ValidateTestParameter("Frequency", Value) Then
                mvarFrequency = Value
            End If
        End Set
    End Property
    Public Property WriteCurrent As Single
        Get
            Return mvarWriteCurrent
        End Get
        Set(Value As Single)
            If ValidateTestParameter("WriteCurrent", Value) Then
                mvarWriteCurrent = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores its value and the getter reports the Popcrn preamp gain. The registered
    ''' Gain parameter therefore records the gain in use rather than setting it.
    ''' </summary>
    Public Property Gain As Single
        Set(value As Single)

        End Set
        Get
            Return Popcrn.PreampRdxRdyGain
        End Get
    End Property
    ''' <summary>
    ''' Limited to 1..65000 by ValidateTestParameter. It is both the number of cycles per popcorn
    ''' reading and the divisor that turns counts into counts per cycle.
    ''' </summary>
    Public Overrides Property Cycles As Integer
        Get
            Return mvarCycles
        End Get

        Set(value As Integer)
            If ValidateTestParameter("Cycles", value) Then
                mvarCycles = value
            End If
        End Set
    End Property

    Public Property Threshold() As Single
        Get
            ' Converts the hardware threshold to the user scale by multiplying by 10^6 and
            ' dividing by the preamp gain, rounded to 0.1. For example, 0.05 with gain 500 reads
            ' as 100. A zero gain reads as 0.
            If Popcrn.PreampRdxRdyGain > 0 Then
                Threshold = Popcrn.AmpThreshold * 10 ^ 6 / Popcrn.PreampRdxRdyGain
                Threshold = Math.Round(Threshold, 1)
            Else
                Threshold = 0
            End If
        End Get

        Set(Value As Single)
            Dim tmpThreshold As Single
            If Popcrn.Present Then
                Try
                    ''"trick" to find the maximum threshold value
                    Dim newMaxThresh As Single = Popcrn.AmpThresholdMax / Popcrn.PreampRdxRdyGain * 10 ^ 6

                    Dim oldThresh As Single
                    ' MaxThresh is recomputed only when it is unset or the new limit differs from
                    ' it by more than 1%. For example, a cached 1000 is kept for any new limit
                    ' from 990 to 1010.
                    If MaxThresh = 0 Or newMaxThresh > 1.01 * MaxThresh Or newMaxThresh < 0.99 * MaxThresh Then
                        ' The hardware threshold is briefly driven to its maximum and then put
                        ' back, so the current setting survives the recompute.
                        oldThresh = Popcrn.AmpThreshold
                        Popcrn.AmpThreshold = Popcrn.AmpThresholdMax
                        MaxThresh = Math.Round(newMaxThresh, 1)
                        Popcrn.AmpThreshold = oldThresh
                    End If
                    ' An accepted value is converted back to hardware units, the inverse of the
                    ' getter. With zero gain, the hardware threshold is written as 0.
                    If UTILS.ValidateItem(Value, 0, MaxThresh, "M.A.N. Test: Threshold") Then
                        If Popcrn.PreampRdxRdyGain <> 0 Then
                            tmpThreshold = Value / 10 ^ 6 * Popcrn.PreampRdxRdyGain
                        End If
                        Popcrn.AmpThreshold = tmpThreshold
                    End If
                Catch ex As Exception
                    ExceptionHandler("Threshold", ex, ErrModID)
                End Try
            End If
        End Set
    End Property

#End Region

#Region "Calculations"
    ''' <summary>
    ''' Collapses THData into one result row per run of equal field values, in the Field, Amp,
    ''' MaxNoise order that RunTest gives tst.Data. Each row holds the cumulative count per cycle at
    ''' a threshold, so the difference between neighbouring counts is the share of cycles whose
    ''' amplitude fell within that step. Amp is the sum of each share times its threshold. Max noise
    ''' is the highest threshold whose count was above zero, or 0 when none was.
    ''' </summary>
    Private Sub CalcMAN(ByRef rslt As Quasi97.ResultNet)
        Dim indx As Integer
        Dim timeArray(THData.Rows.Count - 1) As Single
        Dim Integral As Double
        Dim maxnoise As Single
        Dim dRow As DataRow
        ' A single row yields its count per cycle multiplied by Cycles as Amp, instead of a
        ' weighted sum.
        If THData.Rows.Count = 1 Then
            If CSng(THData.Rows(0).Item(0)) > 0 Then
                maxnoise = CSng(THData.Rows(0).Item(1))
            Else
                maxnoise = 0
            End If
            rslt.Data.Rows.Add(THData.Rows(0).Item(2), CSng(THData.Rows(0).Item(0)) * Cycles, maxnoise)
        Else
            ' The first two rows decide the direction. Falling thresholds, as DoRunMANTest records
            ' them, take this branch and rising thresholds take the next one. Equal thresholds add
            ' no result rows.
            If CSng(THData.Rows(0).Item(1)) > CSng(THData.Rows(1).Item(1)) Then
                ' Example for one field with rows (0, 30), (0.2, 20), (1.0, 10) as (count,
                ' threshold): Amp = 0*30 + 0.2*20 + 0.8*10 = 12. Max noise is 20 because the row
                ' at 30 counted nothing.
                timeArray(0) = CSng(THData.Rows(0).Item(0))
                Integral = timeArray(0) * CSng(THData.Rows(0).Item(1))

                If CSng(THData.Rows(0).Item(0)) > 0 Then
                    maxnoise = CSng(THData.Rows(0).Item(1))
                End If

                For indx = 1 To THData.Rows.Count - 1
                    With THData.Rows(indx)
                        dRow = THData.Rows(indx - 1)
                        If CSng(.Item(2)) = CSng(dRow.Item(2)) Then
                            If CSng(.Item(0)) > 0 And CSng(.Item(1)) > maxnoise Then maxnoise = CSng(.Item(1))
                            ' Counts grow as the threshold falls, so the current count minus the
                            ' previous one is this step's increment.
                            timeArray(indx) = CSng(.Item(0)) - CSng(dRow.Item(0))
                            Integral += timeArray(indx) * CSng(.Item(1))
                        Else
                            ' A new field closes the previous group with its totals. The sum and
                            ' the maximum then restart from the current row.
                            rslt.Data.Rows.Add(dRow.Item(2), Integral, maxnoise)
                            timeArray(indx) = CSng(.Item(0))
                            Integral = timeArray(indx) * CSng(.Item(1))
                            If CSng(.Item(0)) > 0 Then
                                maxnoise = CSng(.Item(1))
                            Else
                                maxnoise = 0
                            End If
                        End If
                    End With
                Next

                ' After the loop, indx equals Rows.Count, so this picks the last row to close the
                ' final group.
                dRow = THData.Rows(indx - 1)
                rslt.Data.Rows.Add(dRow.Item(2), Integral, maxnoise)

            ElseIf CSng(THData.Rows(0).Item(1)) < CSng(THData.Rows(1).Item(1)) Then
                ' Rising order compares each row with the next one, so the increment is this count
                ' minus the next. The last row of each field adds its whole count.
                For indx = 0 To THData.Rows.Count - 2
                    dRow = THData.Rows(indx)
                    If CSng(dRow.Item(2)) = CSng(THData.Rows(indx + 1).Item(2)) Then
                        If CSng(dRow.Item(0)) > 0 And CSng(dRow.Item(1)) > maxnoise Then maxnoise = CSng(dRow.Item(1))

                        timeArray(indx) = CSng(dRow.Item(0)) - CSng(THData.Rows(indx + 1).Item(0))
                        Integral += timeArray(indx) * CSng(dRow.Item(1))

                    Else
                        timeArray(indx) = CSng(dRow.Item(0))
                        Integral += timeArray(indx) * CSng(dRow.Item(1))
                        If CSng(dRow.Item(0)) > 0 And CSng(dRow.Item(1)) > maxnoise Then maxnoise = CSng(dRow.Item(1))
                        rslt.Data.Rows.Add(dRow.Item(2), Integral, maxnoise)
                        maxnoise = 0
                        Integral = 0

                    End If
                Next
                ' The loop stops one short of the end, so indx now addresses the last row, which
                ' closes the final group.
                dRow = THData.Rows(indx)
                timeArray(indx) = CSng(dRow.Item(0))
                Integral += timeArray(indx) * CSng(dRow.Item(1))
                If CSng(dRow.Item(0)) > 0 And CSng(dRow.Item(1)) > maxnoise Then maxnoise = CSng(dRow.Item(1))
                rslt.Data.Rows.Add(dRow.Item(2), Integral, maxnoise)

            End If
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Bisects the hardware amplitude threshold between 0 and AmpThresholdMax. It starts at half
    ''' the maximum, halves the step after each reading, moves down on a zero count and up on any
    ''' count, and stops once the step is no larger than the resolution in hardware units. Example
    ''' with a maximum of 1.0: nothing counts at 0.5, so it moves to 0.25; something counts there,
    ''' so it moves to 0.375. The result lands near the highest threshold that still counts.
    ''' </summary>
    Private Sub GetThresholdSweepValuesNew(ByRef Thresh As Single)
        ''new algorithm to find starting threshold
        Dim t As New CStopWatchMM
        Dim thresmin As Single = MinThreshJump
        Dim thresmax As Single = MaxThresh
        Dim popcount As Single
        Dim absoluteMinThreshJump As Single   'this is the min threshold jump in uv

        ' Bias and oscillator settings are applied for the whole search, and the bias state is
        ' restored afterwards.
        ConfigureForPopcornCount(True)
        Dim stepSize As Single = Popcrn.AmpThresholdMax / 2
        ' The resolution is in the user scale, so it is converted to hardware units the same way
        ' the Threshold setter converts values.
        absoluteMinThreshJump = Popcrn.GetAmpThresholdResolution / 1000000.0F * Popcrn.PreampRdxRdyGain

        Popcrn.AmpThreshold = stepSize
        Do
            popcount = ReadPopcornCount()
            stepSize /= 2
            If popcount = 0 Then
                Popcrn.AmpThreshold -= stepSize
            Else
                Popcrn.AmpThreshold += stepSize
            End If

        Loop While stepSize > absoluteMinThreshJump
        ' Assigning through the property validates against MaxThresh and refreshes that cache
        ' before the value returns to the hardware. StartThresh then takes the rounded reading.
        Me.Threshold = Popcrn.AmpThreshold * 1000000.0F / Popcrn.PreampRdxRdyGain
        ConfigureForPopcornCount(False)

        FirstThresh = False
        StartThresh = Threshold
    End Sub

    ''' <summary>
    ''' For each sweep value, sets the field, searches a fresh starting threshold, then records the
    ''' threshold steps. Progress is idx over the list size, and the abort flag is checked after
    ''' each field, so an abort keeps the rows of finished fields. The status display is cleared on
    ''' every exit.
    ''' </summary>
    Private Sub DoRunSweep(ByRef rslt As Quasi97.ResultNet)
        Dim idx As Short
        Dim fld As Single
        Try
            UTILS.SetStatusMessage("Sweeping Field")
            For idx = 0 To SweepValList.Count - 1
                fld = SweepValList.Item(idx)
                QST.Hardware.SetField(0, fld)
                'threshold check - adjust start and end searches accordingly
                GetThresholdSweepValuesNew(StartThresh)
                DoRunMANTest(fld, rslt)
                QST.QstStatus.ProgressDual(Me) = idx / SweepValList.Count
                System.Windows.Forms.Application.DoEvents()
                If AbortTest Then Exit For
            Next
        Catch ex As Exception
            ExceptionHandler("DoRunSweep", ex, ErrModID)
        Finally
            QST.QstStatus.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Configure relevant hardware to do a popcorn count based on current test parameters
    ''' </summary>
    ''' <param name="Save"></param>
    ''' <remarks></remarks>
    Private Sub ConfigureForPopcornCount(ByRef Save As Boolean)
        ' Calls must pair True then False: True saves the hardware bias flag and applies the
        ' test's, and False restores it, so two True calls in a row would overwrite the saved
        ' value. The oscillator is switched on only when both the synth and the test frequency are
        ' nonzero. It is left as set here, and RunTest restores it.
        If Save Then
            SavedBiasOnDuringWrite = QST.Hardware.BiasOnDuringWrite
            QST.Hardware.BiasOnDuringWrite = mvarBiasOnDuringWrite
            QST.SynthBoardParameters.SetSynthBiasControl(True, mvarBiasOnDuringWrite, -2, -2)
            If QST.SynthBoardParameters.Frequency = 0 Or mvarFrequency = 0 Then
                QST.Hardware.OscSwitch = False
            Else
                QST.Hardware.OscSwitch = True
            End If

        Else
            QST.SynthBoardParameters.SetSynthBiasControl(False, mvarBiasOnDuringWrite, -2, -2)
            QST.Hardware.BiasOnDuringWrite = SavedBiasOnDuringWrite
        End If
    End Sub

    ''' <summary>
    ''' Runs mvarCycles cycles and waits for them to finish before reading the count.
    ''' SequenceTime_uS times Cycles divided by 1000 gives milliseconds, plus IOHoldOffTimeMS; for
    ''' example, 200 us and 100 cycles wait 20 ms plus the hold-off.
    ''' </summary>
    Private Function ReadPopcornCount() As Single
        QST.SynthBoardParameters.RunSequence(mvarCycles)
        NoiseAppFunctions.GTimer.WaitDoEvents(QST.SynthBoardParameters.SequenceTime_uS * Cycles / 1000 + IOHoldOffTimeMS)
        Return Popcrn.GetPopcornCount
    End Function
    Private Sub DoRunMANTest(ByVal fld As Single, ByRef rslt As Quasi97.ResultNet)
        Try
            ''get countper cent
            Dim cntperCent As Single
            Dim oldThresh As Single
            Dim threshStep As Single = MinThreshJump
            Dim dRow As DataRow
            ' Records one row per threshold, starting from the threshold left by the search and
            ' lowering it by MinThreshJump each pass, until the count per cycle reaches
            ' mvarMaxCountPercentage, the next step would go below 0, or the test is aborted.
            ' Each row keeps the threshold that produced the count, read
            ' before the decrement.
            Do
                ConfigureForPopcornCount(True)

                ' Each reading gets its own ConfigureForPopcornCount pair. Dividing by the cycle
                ' count gives the ratio; for example, 37 counts over 100 cycles is 0.37.
                cntperCent = ReadPopcornCount() / mvarCycles
                ConfigureForPopcornCount(False)

                dRow = THData.NewRow
                dRow.Item(0) = cntperCent
                ' The getter returns the 0.1-rounded user-scale threshold, which is the value
                ' CalcMAN weights.
                dRow.Item(1) = Threshold
                dRow.Item(2) = fld
                oldThresh = Threshold

                ' The decrement goes through the Threshold setter, which validates against
                ' 0..MaxThresh before writing the hardware.
                Threshold -= threshStep
                THData.Rows.Add(dRow)

            Loop While cntperCent < Me.mvarMaxCountPercentage AndAlso oldThresh - threshStep >= 0 AndAlso Not AbortTest
        Catch ex As Exception
            ExceptionHandler("DoRunMANTest", ex, ErrModID)
        End Try

    End Sub

#Region "Validate Parameters"
    ''' <summary>
    ''' The scalar checks stop at the first failure, but the sweep and discrete checks always run
    ''' and either can force False. DiscreteSweep makes exactly one of those two do real work.
    ''' </summary>
    Public Function ValidateTestParameters() As Boolean
        ValidateTestParameters = ValidateTestParameter("Cycles", mvarCycles)
        If ValidateTestParameters Then
            ValidateTestParameters = ValidateTestParameter("DelayDuration", mvarDelayDuration)
        End If

        If ValidateTestParameters Then
            ValidateTestParameters = ValidateTestParameter("Frequency", mvarFrequency)
        End If

        If ValidateTestParameters Then
            ValidateTestParameters = ValidateTestParameter("ReadDuration", mvarReadDuration)
        End If

        If ValidateTestParameters Then
            ValidateTestParameters = ValidateTestParameter("WriteCurrent", mvarWriteCurrent)
        End If

        If ValidateTestParameters Then
            ValidateTestParameters = ValidateTestParameter("WriteDuration", mvarWriteDuration)
        End If

        If Not ValidateSweepParameters() Then ValidateTestParameters = False

        If Not ValidateDiscreteParameters() Then ValidateTestParameters = False
    End Function

    ''' <summary>
    ''' Applies the fixed qualification settings and one popcorn event per cycle. RunTest calls it
    ''' before the run sequence is generated.
    ''' </summary>
    Public Sub SetMANTestParams()
        QST.SynthBoardParameters.AmpQualify = AmpQualify
        Popcrn.MultiEventsPerCycle = False   'single events per cycle for current noise
        QST.SynthBoardParameters.RateQualify = RateQualify

    End Sub

    ''' <summary>
    ''' sets sweep values list based on current sweep range
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetSweepValList()
        Try
            SweepValList.Clear()

            Dim ToFld As Single
            Dim FromFld As Single
            Dim IncFld As Single
            Dim idx As Short

            ' Linear mode steps from FromField toward ToField, with the increment's sign set by
            ' direction. Each value is computed as From + idx * Inc, so no rounding accumulates
            ' across steps, and the end value is included only when it lands on a step. From 250
            ' to -250 by 25 gives 250, 225, ... -250, which is 21 values.
            If Not DiscreteSweep Then
                FromFld = Me.FromField
                ToFld = ToField
                If FromFld > ToFld Then
                    IncFld = -Math.Abs(Me.IncField)
                Else
                    IncFld = Math.Abs(Me.IncField)
                End If
                idx = 0
                UTILS.SetStatusMessage("Sweeping Field")
                While (IncFld >= 0 And FromFld + idx * IncFld <= ToFld) Or (IncFld < 0 And FromFld + idx * IncFld >= ToFld)
                    SweepValList.Add(FromFld + idx * IncFld)
                    idx += 1
                End While
            Else
                Dim strs() As String
                ' Discrete mode keeps numeric entries in their given order, duplicates included,
                ' and drops the rest silently; ValidateDiscreteParameters is what rejects them. An
                ' empty list makes DoRunSweep do nothing.
                strs = DiscreteVals.Split(";")
                idx = 0

                For idx = 0 To UBound(strs)
                    If IsNumeric(strs(idx)) Then SweepValList.Add(Single.Parse(strs(idx)))
                Next
            End If
        Catch ex As Exception
            ExceptionHandler("SetSweepValArray", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Registers result names and the persisted parameters, then sets the THData column order that
    ''' DoRunMANTest and CalcMAN index into.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'when you add a new value to SAMNoise...be sure to propagate-
        'make sure to add results and parameters to this constructor

        Try
            'register the result variables and parameters that 
            'you always want to save
            MyBase.RegisterResults(myNv)
            MyBase.colParameters.Add(New clsTestParam("Cycles", "Cycles", Me, mvarCycles.GetType, True, True, Nothing, Nothing))
            MyBase.colParameters.Add(New clsTestParam("Filter", "UnivFilter", Me, UnivFilter.GetType, False, False, Nothing, Nothing))
            MyBase.colParameters.Add(New clsTestParam("Frequency (MHz)", "Frequency", Me, Frequency.GetType, True, True, Nothing, Nothing))
            MyBase.colParameters.Add(New clsTestParam("Write Current (mA)", "WriteCurrent", Me, WriteCurrent.GetType, True, True, Nothing, Nothing))
            MyBase.colParameters.Add(New clsTestParam("Write Duration (us)", "WriteDuration", Me, WriteDuration.GetType, True, True, Nothing, Nothing))
            MyBase.colParameters.Add(New clsTestParam("Delay Duration (us)", "DelayDuration", Me, DelayDuration.GetType, True, True, Nothing, Nothing))
            MyBase.colParameters.Add(New clsTestParam("Read Duration (us)", "ReadDuration", Me, ReadDuration.GetType, True, True, Nothing, Nothing))
            ''Fld Sweep Params
            MyBase.colParameters.Add(New clsTestParam("From Field (Oe)", "FromField", Me, GetType(Single), True, True, Nothing, Nothing))
            MyBase.colParameters.Add(New clsTestParam("To Field (Oe)", "ToField", Me, GetType(Single), True, True, Nothing, Nothing))
            MyBase.colParameters.Add(New clsTestParam("Inc Field (Oe)", "IncField", Me, GetType(Single), True, True, Nothing, Nothing))

            MyBase.colParameters.Add(New clsTestParam("Do Not Write", "NoWrite", Me, GetType(Boolean), False, False, Nothing, Nothing))

            MyBase.colParameters.Add(New clsTestParam("Bias On During Write", "BiasOnDuringWrite", Me, GetType(Boolean), False, False, Nothing, Nothing))

            MyBase.colParameters.Add(New clsTestParam("Discrete Sweep", "DiscreteSweep", Me, GetType(Boolean), False, False, Nothing, Nothing))
            MyBase.colParameters.Add(New clsTestParam("Discrete Vals", "DiscreteVals", Me, GetType(String), False, False, Nothing, Nothing))

            MyBase.colParameters.Add(New clsTestParam("Gain", "Gain", Me, GetType(Single), False, False, Nothing, Nothing))

            'these are the column names for the datatable
            THData.Columns.Clear()
            ' Index 0 is the count per cycle, 1 the threshold and 2 the field.
            THData.Columns.Add("PopCNT", GetType(Single))
            THData.Columns.Add("Thresh", GetType(Single))
            THData.Columns.Add("Field", GetType(Single))
            MyBase.RequiredChannelInterface = {"iACChannel"}
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Discrete mode needs a non-empty list in which every entry is numeric and within plus or
    ''' minus MaximumField. Checking stops at the first bad entry and shows one message. A trailing
    ''' ';' leaves an empty last entry, so '100;200;' fails. An empty string fails without a
    ''' message.
    ''' </summary>
    Public Function ValidateDiscreteParameters() As Boolean
        If Not DiscreteSweep Then Return True
        If DiscreteVals = "" Then Return False
        ValidateDiscreteParameters = False
        Try
            Dim idx As Short

            Dim strs() As String = DiscreteVals.Split(";")

            For idx = 0 To UBound(strs)
                If IsNumeric(strs(idx)) Then
                    ValidateDiscreteParameters = UTILS.ValidateItem(Single.Parse(strs(idx)), -QST.SystemParameters.MaximumField, QST.SystemParameters.MaximumField, myNv.Field)
                Else
                    ValidateDiscreteParameters = False
                End If
                If Not ValidateDiscreteParameters Then Exit For
            Next
            If Not ValidateDiscreteParameters Then UTILS.MyMesgBox("Discrete Parameters Out of Range. Test Aborted.", MsgBoxStyle.OkOnly, "NoiseApp")
        Catch ex As Exception
            ExceptionHandler("ValidateDiscreteParameters", ex, ErrModID)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' In linear mode, From, To and Inc are checked independently, so each bad value is reported.
    ''' Inc is checked against MaximumField, not the 3000 cap of the IncField setter.
    ''' </summary>
    Public Function ValidateSweepParameters() As Boolean
        If DiscreteSweep Then Return True
        ValidateSweepParameters = True
        Try

            If Not UTILS.ValidateItem(mvarFromField, -QST.SystemParameters.MaximumField, QST.SystemParameters.MaximumField, myNv.Field) Then ValidateSweepParameters = False
            If Not UTILS.ValidateItem(mvarToField, -QST.SystemParameters.MaximumField, QST.SystemParameters.MaximumField, myNv.Field) Then ValidateSweepParameters = False
            If Not UTILS.ValidateItem(mvarIncField, 1, QST.SystemParameters.MaximumField, myNv.Field) Then ValidateSweepParameters = False
        Catch ex As Exception
            ExceptionHandler("ValidateSweepParameter", ex, ErrModID)
        End Try
    End Function
    ''' <summary>
    ''' Range check chosen by parameter name, with labels built from TestID and UserName. An unknown
    ''' name or any exception gives False.
    ''' </summary>
    Public Function ValidateTestParameter(ByVal paramname As String, ByRef thisParam As Object) As Boolean

        Try
            Select Case paramname
                Case "ReadDuration"
                    Return UTILS.ValidateItem(thisParam, 1, ReadDurationMax, TestID & "." & UserName & " : " & paramname)

                Case "WriteDuration"
                    Dim maxWriteDuration As Double
                    Dim minWriteduration As Double
                    minWriteduration = 1
                    ' Writing with bias off raises the minimum to a tenth of MinimumWriteTime when
                    ' that is above 1, and caps the duration at 10^4; otherwise the range is 1 to
                    ' 10^5. For example, a MinimumWriteTime of 50 gives 5 to 10^4.
                    If Not NoWrite And Not BiasOnDuringWrite Then
                        If minWriteduration < QST.TimingParameters.MinimumWriteTime / 10 Then minWriteduration = QST.TimingParameters.MinimumWriteTime / 10
                        maxWriteDuration = 10 ^ 4
                    Else
                        maxWriteDuration = 10 ^ 5
                    End If
                    Return UTILS.ValidateItem(thisParam, minWriteduration, maxWriteDuration, TestID & "." & UserName & " : " & paramname)

                Case "DelayDuration"
                    Return UTILS.ValidateItem(thisParam, 0, DelayDurationMax, TestID & "." & UserName & " : " & paramname)

                Case "WriteCurrent"
                    Return UTILS.ValidateItem(thisParam, QST.CurPreampParameters.WriteCurrentMin, QST.CurPreampParameters.WriteCurrentMax, TestID & "." & UserName & " : " & paramname)

                Case "Cycles"
                    ValidateTestParameter = UTILS.ValidateItem(thisParam, 1, 65000, TestID & "." & UserName & " : " & paramname)

                Case "Frequency"
                    ' Zero frequency passes without a range check when the last character of
                    ' SynthEE.EEGetReadField(1) compares at or above "I". Any other value must lie
                    ' within 12.5..400.
                    If CSng(thisParam) = 0 And Right(QST.SynthBoardParameters.SynthEE.EEGetReadField(1), 1) >= "I" Then
                        Return True
                    Else
                        Return UTILS.ValidateItem(thisParam, 12.5, 400, TestID & "." & UserName & " : " & paramname)
                    End If

                Case Else
                    Return False

            End Select
        Catch ex As Exception
            ExceptionHandler("ValidateTestParameter", ex, ErrModID)
            Return False
        End Try
    End Function
#End Region

#Region " Standard QSTTest Functions "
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
            ContainsResultPerCycle = False
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' The set bits 0, 1, 2, 4, 5 and 6 make the value 119.
    ''' </summary>
    Public Overrides ReadOnly Property FeatureVector As UInteger
        Get
            Return 2 ^ 0 Or 2 ^ 1 Or 2 ^ 2 Or 2 ^ 4 Or 2 ^ 5 Or 2 ^ 6
        End Get
    End Property

    ''' <summary>
    ''' Deletes this setup's row and its preconditioning stress, then drops the connection. Later
    ''' Restore or Store calls do nothing until SetDBase is called again.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        Me.GenericRemoveRecord(Dbptr, TableName)

        If PreConditioning IsNot Nothing Then
            PreConditioning.DeleteStressFromDB()
        End If

        Dbptr = Nothing
    End Sub

    ''' <summary>
    ''' Reads the row for Setup. Most backing fields are assigned directly, skipping validation,
    ''' while Cycles and the three sweep bounds go through their setters and keep their old values
    ''' if rejected.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim NeedStore As Boolean
        If Dbptr Is Nothing Then Exit Sub
        Try
            Dbptr.Open()
            Dim rec As OleDb.OleDbDataReader
            Dim cmd As New OleDb.OleDbCommand("SELECT * FROM SAMNoise WHERE Setup=?")
            cmd.Connection = Dbptr
            cmd.Parameters.AddWithValue("@Setup", Setup)

            cmd.ExecuteScalar()
            rec = cmd.ExecuteReader

            ' A missing row is created with only the Setup key, and the select is run again to
            ' read it back.
            If Not rec.Read Then
                rec.Close()
                Dim INScmd As New OleDb.OleDbCommand("INSERT INTO SAMNoise (Setup) VALUES (?)", Dbptr)
                INScmd.Parameters.AddWithValue("@Setup", Setup)
                INScmd.ExecuteNonQuery()
                cmd.ExecuteNonQuery()

                rec = cmd.ExecuteReader
                rec.Read()
            End If

            If Not rec Is Nothing Then

                Cycles = CInt(rec.Item("Cycles"))
                UnivFilter = CShort(rec.Item("Filter"))
                mvarWriteCurrent = CSng(rec.Item("WriteCurrent"))
                mvarFrequency = CSng(rec.Item("Frequency"))
                mvarWriteDuration = CSng(rec.Item("WriteDuration"))
                mvarDelayDuration = CSng(rec.Item("DelayDuration"))
                mvarReadDuration = CSng(rec.Item("ReadDuration"))
                NoWrite = CBool(rec.Item("NoWrite"))
                mvarBiasOnDuringWrite = CBool(rec.Item("BiasOnDuringWrite"))
                FromField = CSng(rec.Item("Sweep2From"))
                ToField = CSng(rec.Item("Sweep2To"))
                IncField = CSng(rec.Item("Sweep2Inc"))
                DiscreteVals = CStr(rec.Item("Sweep2Discrete"))
                DiscreteSweep = CBool(rec.Item("Sweep2DiscreteEnable"))

            End If

            ' Preconditioning settings are restored with the same test and setup keys, and the UI
            ' is notified last.
            PreConditioning.RestoreParameters(TestID, Setup)

            If NeedStore Then StoreParameters()

            'raise this event to update the UI
            RaiseRestoreParams()

        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            If Dbptr.State = ConnectionState.Open Then Dbptr.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Exits before any hardware change when no head is selected or validation fails. HardwareSaved
    ''' is set only after those exits, so the Finally block restores settings only on runs that
    ''' changed them.
    ''' </summary>
    Public Overrides Sub RunTest()
        Dim stpFirst As New CStopWatchMM
        Dim tst As New ResultNet
        Dim errinfo As String
        Dim WriteFrequency As Single
        Dim mainFld As Single
        Dim WriteCurrent As Single
        Dim threshjump As Single
        Dim savedDualChanMode As Boolean
        Dim OldOscSwitch As Boolean
        Dim HardwareSaved As Boolean
        Try
            FirstThresh = True

            If QST.QuasiParameters.CurrentHead = -1 Then Exit Sub

            QST.Normalization.InitTest(TestID, -1)
            QST.Normalization.GetAdaptParam(TestID, Setup, "", 0)

            If Not ValidateTestParameters() Then Exit Sub
            HardwareSaved = True

            ' DualChanMode is saved in savedDualChanMode and forced off for the run; the Finally
            ' block restores it.
            savedDualChanMode = QST.Hardware.DualChanMode
            QST.Hardware.DualChanMode = False

            Do While QST.GetMainModNew.tmrPreHeatEnabled
                System.Windows.Forms.Application.DoEvents()
            Loop

            If QST.OptionsParameters.AutoClearResults Then ClearResults()
            SetMANTestParams()
            QST.Hardware.PreampABHV(False)

            errinfo = "Running " & Me.TestIDandSetup
            UTILS.SetStatusMessage(errinfo)
            QST.Hardware.SensorsEnabled = False

            With tst.Data.Columns
                .Clear()
                .Add(myNv.Field, GetType(Single))
                .Add(myNv.Amp, GetType(Single))
                .Add(myNv.MaxNoise, GetType(Single))
            End With

            THData.Rows.Clear()

            ' System defaults are read here and written back in Finally. The local WriteCurrent
            ' hides the property of the same name.
            WriteFrequency = QST.SystemParameters.DefaultWriteFrequency
            mainFld = QST.SystemParameters.DefaultField
            WriteCurrent = QST.SystemParameters.DefaultWriteCurrent

            If Me.Threshold < Popcrn.GetAmpThresholdResolution Then threshjump = Popcrn.GetAmpThresholdResolution

            ''Set propertioning paramters for pre sweep...
            OldOscSwitch = QST.Hardware.OscSwitch
            PreConditioning.RunStress(1)

            tst.AddParameters(colParameters)
            tst.AddStressParameters(PreConditioning, PreConditioning.ID)

            stpFirst.Reset()

            ' A Single used as a condition is true when nonzero, so a zero test frequency leaves
            ' the synth frequency unchanged; the same holds for the restore in Finally.
            If mvarFrequency Then QST.SynthBoardParameters.Frequency = mvarFrequency

            UnivInterf.Filter = UnivFilter

            QST.Hardware.PrWriteCurrent = mvarWriteCurrent
            SetProperClampDelay(NoWrite)
            Popcrn.OperMode = 3
            QST.SynthBoardParameters.GenerateRunSeqNew(Me)
            SetSweepValList()

            PreConditioning.RunStress(3)
            ' The sweep list and MinThreshJump must both be set before DoRunSweep, which reads
            ' them.
            MinThreshJump = QST.PopBoardParameters.GetAmpThresholdResolution
            ' The result is inserted at index 0 before the sweep, matching the index passed to
            ' RaiseNewResultsAvailable.
            Me.colResults.Insert(0, tst)
            DoRunSweep(tst)

            ' The field returns to the system default before the results are computed.
            QST.Hardware.SetField(0, mainFld)

            CalcMAN(tst)
            ' Data columns 1 and 2 are Amp and MaxNoise, which GetSeriesColor draws in red and
            ' blue.
            RaiseNewDataAvailable(colResults.Count, 1, -1, 0)
            RaiseNewDataAvailable(colResults.Count, 2, -1, 1)
            tst.AddResult(myNv.Field, 0, 1, False)
            tst.AddResult(myNv.Amp, 0, 1, False)
            tst.AddResult(myNv.MaxNoise, 0, 1, False)
            tst.CalcStats("data", 0)
            QST.Normalization.AddResultforRecordNET(TestID, Setup, "", tst)

            QST.GradingParameters.GradeTestNet(Me, 0)

            'assign TotalMeasurementTime and infostring to result
            tst.AddInfo(Me, stpFirst.ElapsedMilliseconds / 1000.0!, QST.QuasiParameters.CurInfo)

            RaiseNewInfoAvailable()
            RaiseNewResultsAvailable({0})

            ' Logging is skipped after an abort and in production mode.
            If Not AbortTest AndAlso Not QST.QuasiParameters.ProductionMode Then
                QST.QuasiParameters.LogResults(Me, 1, 1, 1, True)
            End If

            '''''''''ALL Exit paths from this sub should restore the Quasi 
            'parameters  normally 
            QST.Hardware.PreampABHV(True)
            ' Exit Sub inside Try still runs the Finally block.
            Exit Sub

        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
            ' PreampABHV is switched back on in both the normal and the exception path. The early
            ' exits come before it was switched off.
            QST.Hardware.PreampABHV(True)
        Finally
            ' Runs on every exit path; the hardware is restored only once the early exits have passed.
            If HardwareSaved Then
                PreConditioning.RunStress(2)

                QST.Hardware.DualChanMode = savedDualChanMode

                Popcrn.ClampDelay = 0

                If WriteFrequency Then QST.SynthBoardParameters.Frequency = WriteFrequency
                QST.Hardware.PrWriteCurrent = WriteCurrent
                QST.Hardware.OscSwitch = OldOscSwitch
                QST.Hardware.SensorsEnabled = True
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Any other column leaves cl and LineType as passed in.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        Select Case dataColIDX
            Case 1
                cl = Color.Red
                LineType = 0
            Case 2
                cl = Color.Blue
                LineType = 1
        End Select
    End Sub

    ''' <summary>
    ''' The preconditioning stress is given this test's ID and setup before its database is set.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
            GenericSetDBase(Dbptr, NewDBase)
            PreConditioning.OwnerTestID = TestID
            PreConditioning.OwnerSetupNumber = Setup
            PreConditioning.SetDBase(NewDBase, Nothing)
        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Fills this setup's row, adding an empty one when none exists, then saves through a command
    ''' builder that brackets column names. Errors while filling are reported, but the update is
    ''' still tried, and the connection is closed either way.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Dbptr Is Nothing Then Exit Sub

        Dim rec As New DataTable
        Dim dbAd As New OleDb.OleDbDataAdapter("SELECT * FROM SAMNoise WHERE Setup=?", Dbptr)
        dbAd.SelectCommand.Parameters.AddWithValue("@Setup", Setup)
        Dim cmdBuilder As New OleDb.OleDbCommandBuilder(dbAd)
        cmdBuilder.QuotePrefix = "["
        cmdBuilder.QuoteSuffix = "]"
        Try
            Dbptr.Open()
            dbAd.UpdateCommand = cmdBuilder.GetUpdateCommand
            If dbAd.Fill(rec) = 0 Then rec.Rows.Add()
            rec.Rows(0).Item("Setup") = Setup
            rec.Rows(0).Item("Cycles") = Cycles
            rec.Rows(0).Item("Filter") = UnivFilter
            rec.Rows(0).Item("WriteCurrent") = WriteCurrent
            rec.Rows(0).Item("Frequency") = Frequency
            rec.Rows(0).Item("WriteDuration") = WriteDuration
            rec.Rows(0).Item("DelayDuration") = DelayDuration
            rec.Rows(0).Item("ReadDuration") = ReadDuration
            rec.Rows(0).Item("NoWrite") = NoWrite
            rec.Rows(0).Item("Sweep2From") = mvarFromField
            rec.Rows(0).Item("Sweep2To") = mvarToField
            rec.Rows(0).Item("Sweep2Inc") = mvarIncField
            rec.Rows(0).Item("Sweep2Discrete") = DiscreteVals
            rec.Rows(0).Item("Sweep2DiscreteEnable") = DiscreteSweep
            rec.Rows(0).Item("BiasOnDuringWrite") = BiasOnDuringWrite
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        End Try

        Try

            dbAd.Update(rec)
            PreConditioning.StoreParametersNew(TestID, Setup)
        Catch ex As Exception
            ExceptionHandler("StoreParameters2", ex, ErrModID)
        Finally
            Dbptr.Close()
        End Try

    End Sub

    Public Overrides ReadOnly Property TestID As String
        Get
            Return SharedTestID
        End Get
    End Property

    ''' <summary>
    ''' Unavailable only when QST hardware is present but the Popcrn or synth board is missing. With
    ''' no QST hardware, the test counts as available.
    ''' </summary>
    Public Overrides ReadOnly Property TestNotAvailable As Boolean
        Get
            TestNotAvailable = QST.QSTHardware.Present And (Not Popcrn.Present Or Not QST.SynthBoardParameters.Present)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' These names serve as the result table's column names, the registered results and the
    ''' AddResult keys, so changing one string changes all three.
    ''' </summary>
    Private Class NVRes
        Public Field As String = "Field (Oe)"
        Public Amp As String = "Noise Amp (uV)"
        Public MaxNoise As String = "Max Noise Amp (uV)"
    End Class

    ''' <summary>
    ''' AcquireDuringDelay, AmpQualDelay and CycleDelayDuration return fixed values and ignore their
    ''' setters.
    ''' </summary>
    Public Property AcquireDuringDelay As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)

        End Set
    End Property

    Public Property AmpQualDelay As Single
        Get
            Return 0
        End Get
        Set(value As Single)

        End Set
    End Property

    Public Property CycleDelayDuration As Single
        Get
            Return 0
        End Get
        Set(value As Single)

        End Set
    End Property

    Public Property TotCurves As Integer
End Class
