' Sweeps a bias over a range on a chosen channel, measures resistance at each point and estimates
' temperature from how far each reading moves from the first one. RunTest saves the hardware
' state, sets mux, gain and bias mode on 2xBarG3 testers, then calls DoRunTest once per cycle.
' DoRunTest adds each cycle's readings into the same result rows, and RunTest then divides them by
' the cycle count, optionally fits a curve and reports results. Setup parameters are kept in the
' Temperature table through StoreParameters and RestoreParameters, which need a connection from
' SetDBase first. Property setters keep the old value when validation fails.
Imports Quasi97
Imports System.Data.OleDb

Public Class ResistanceDeltaTest
    Inherits clsQSTTestNET

    ''' <summary>
    ''' Also returned by TestID and used as the prefix of every validation label and error source.
    ''' </summary>
    Public Shared SharedTestID As String = "Resistance Delta"

    ''' <summary>
    ''' Set by SetDBase and cleared by RemoveRecord; while it is Nothing, StoreParameters and
    ''' RestoreParameters do nothing.
    ''' </summary>
    Private Dbptr As OleDb.OleDbConnection
    ''' <summary>
    ''' Passed to ExceptionHandler, ReMatchChnlType and CheckMuxMode so their messages name this
    ''' test.
    ''' </summary>
    Private ErrModID As String = "ResistanceDeltaTest: "
    ''' <summary>
    ''' Table name given to the generic check and remove helpers; the SQL in StoreParameters and
    ''' RestoreParameters names the same table literally.
    ''' </summary>
    Const MyTable As String = "Temperature"
    Private FittedCurveYVals As Single()

    Dim myNV As New NV
    ''' <summary>
    ''' Holds the result labels. The constructor registers them through RegisterResults2, and
    ''' RunTest and CalcColdResistance refer to them by these fields when adding results.
    ''' </summary>
    Public Class NV
        Public mrTemp As String = "MR Temp (Deg)"
        Public AmbTemp As String = "Amb. Temp (Deg)"
        Public TrendOhm As String = "Trendline (Ohm)"

        Public CoefA As String = "Coefficient A"
        Public CoefB As String = "Coefficient B"
        Public CoefC As String = "Coefficient C"

        Public Res As String = "Resistance (Ohm)"
        Public ResDelta As String = "Res Delta %"
    End Class

    ''' <summary>
    ''' Readings averaged per measurement; the Average setter limits it to 1 through 100.
    ''' </summary>
    Private mvarAverage As Int16 = 10
    Private mvarSweepFrom As Single = 2
    Private mvarSweepTo As Single = 10
    Private mvarSweepInc As Single = 0.5
    ''' <summary>
    ''' Number of sweeps that are summed and then averaged; the setter limits it to 1 through 1000.
    ''' </summary>
    Private mvarCycles As Int16
    Private mvarCurveFitSelection As ECurveFitSelection
    ''' <summary>
    ''' Indexed by the CurveFitSelection value in CurveFitLabel, so its order must match
    ''' ECurveFitSelection.
    ''' </summary>
    Private mvarCurveFitNames() As String = {"None", "Ax^2+Bx+C"}
    Private mvarField As Single
    Private mvarBiasDelay As Single

    Public Enum ECurveFitSelection As Byte
        NONE = 0
        Parabolla = 1
    End Enum

    Public Property BiasDelay() As Single
        Get
            BiasDelay = mvarBiasDelay
        End Get
        Set(ByVal Value As Single)
            ' Accepts only 0 up to but not including 1000; anything else leaves the previous delay
            ' in place.
            If Value >= 0 And Value < 1000 Then
                mvarBiasDelay = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Names of the custom pin-mux channels, filled by RebuildChannels and handed to
    ''' ReMatchChnlType when parameters are restored.
    ''' </summary>
    Private MuxChnlTypes As New List(Of String)
    Private mvarChnlTypes As String()

    ''' <summary>
    ''' Sweep points whose bias magnitude is at or below this value are stepped over without a
    ''' reading.
    ''' </summary>
    Public SkipBias As Single
    Public ptdelay As Single
    Public twopt As Int16
    Public refres As Int16

    ''' <summary>
    ''' Index into ChannelTypes. Index 0 is the DC channel, indexes 1 through 6 are the fixed
    ''' 2xBarG3 types and index 7 onward are custom mux channels.
    ''' </summary>
    Public mvarDevicetype As Int16
    Public mvarDevicelName As String = ""
    Public mvarMeasureGain As Int16
    Public mvarBiasRange As Int16
    ''' <summary>
    ''' Wait before the first reading after a run of skipped points, so the bias can settle after
    ''' the jump.
    ''' </summary>
    Public skippointdelay As Single = 30

    ''' <summary>
    ''' Device-type index of the aux entry and the first custom-channel index in the ChannelTypes
    ''' list, passed to the mux matching and checking helpers.
    ''' </summary>
    Private Const devTypeAuxID As Int16 = 2
    Private Const devTypeNameID As Int16 = 7

    Public Property BiasRange() As Int16
        Get
            BiasRange = mvarBiasRange
        End Get
        Set(ByVal Value As Int16)
            mvarBiasRange = Value
            SweepFrom = SweepFrom
            SweepTo = SweepTo
        End Set
    End Property
    Public Property MeasureGain() As Int16
        Get
            MeasureGain = mvarMeasureGain
        End Get
        Set(ByVal Value As Int16)
            mvarMeasureGain = Value
        End Set
    End Property
    Public Property DeviceType() As Int16
        Get
            Return mvarDevicetype
        End Get
        Set(ByVal Value As Int16)
            ' The index must fall inside the list built by RebuildChannels, so ChannelTypes must
            ' be filled before this setter runs.
            If Value >= 0 And Value <= ChannelTypes.Length - 1 Then
                mvarDevicetype = Value
                DeviceName = ChannelTypes(Value)
                ' Changing the type can change the bias limits, so the BiasRange assignment below
                ' re-runs the sweep validation for the new type.
                updaterequiredChannelInterface()
                BiasRange = mvarBiasRange
            End If
        End Set
    End Property

    Public Property DeviceName() As String
        Get
            Return mvarDevicelName
        End Get
        Set(ByVal Value As String)
            mvarDevicelName = Value
        End Set
    End Property

    Public ReadOnly Property ChannelTypes() As String()
        Get
            Return mvarChnlTypes
        End Get
    End Property

    Public Property CurveFitSelection() As ECurveFitSelection
        Get
            CurveFitSelection = mvarCurveFitSelection
        End Get
        Set(ByVal Value As ECurveFitSelection)
            mvarCurveFitSelection = Value
        End Set
    End Property
    Public Property Field() As Single
        Get
            Field = mvarField
        End Get
        Set(ByVal Value As Single)
            ' Limits come from the current hardware, so a field that was valid on one tester can
            ' be rejected on another.
            If ValidateItem(Value, curhdw.MinField, curhdw.MaxField, SharedTestID & "Field") Then
                mvarField = Value
            End If
        End Set
    End Property

    Public Overrides Property Cycles() As Integer
        Get
            Cycles = mvarCycles
        End Get
        Set(ByVal Value As Integer)
            Dim iVal As Integer = Value
            If ValidateItem(iVal, 1, 1000, SharedTestID & "Cycles") Then
                mvarCycles = iVal
            End If
        End Set
    End Property

    Public Property SweepTo() As Single
        Get
            SweepTo = mvarSweepTo
        End Get
        Set(ByVal Value As Single)
            ' Limits depend on the tester configuration, DeviceType and BiasRange; see
            ' resDeltaValidateBias.
            If resDeltaValidateBias(Value, SharedTestID & " Sweep To") Then
                mvarSweepTo = Value
            End If
        End Set
    End Property
    Public Property SweepInc() As Single
        Get
            SweepInc = mvarSweepInc
        End Get
        Set(ByVal Value As Single)
            ' The step is checked against the current SweepFrom and SweepTo. If an increment is
            ' set before the endpoints, it is validated against the old endpoints.
            If locValidateInc(Value) Then
                mvarSweepInc = Value
            End If
        End Set
    End Property
    Public Property SweepFrom() As Single
        Get
            SweepFrom = mvarSweepFrom
        End Get
        Set(ByVal Value As Single)
            If resDeltaValidateBias(Value, SharedTestID & " Sweep From") Then
                mvarSweepFrom = Value
            End If
        End Set
    End Property

    Public Property Average() As Int16
        Get
            Average = mvarAverage
        End Get
        Set(ByVal Value As Int16)
            Dim tempAvg As Integer = Value
            If ValidateItem(tempAvg, 1, 100, SharedTestID & "Averages") Then
                mvarAverage = tempAvg
            End If
        End Set
    End Property
    Private Function NewBiasRange(ByVal mybiaslistidx As Int16) As Quasi97.cls2xBarG3.EAuxMode
        ' Maps the stored BiasRange index to a bias mode. Indexes 1 to 4 each pick a mode, and any
        ' other value, including 0, falls back to the 16-bit mode. Callers treat 0 as automatic
        ' and do not use this mapping in that case.
        Select Case mybiaslistidx
            Case 1
                NewBiasRange = Quasi97.cls2xBarG3.EAuxMode._20MA
            Case 2
                NewBiasRange = Quasi97.cls2xBarG3.EAuxMode._16BIT
            Case 3
                NewBiasRange = Quasi97.cls2xBarG3.EAuxMode._21MA
            Case 4
                NewBiasRange = Quasi97.cls2xBarG3.EAuxMode._100MA
            Case Else
                NewBiasRange = Quasi97.cls2xBarG3.EAuxMode._16BIT
        End Select
    End Function
    ''' <summary>
    ''' Reads bias (column 0) and summed-then-averaged resistance (column 1) from every row. It
    ''' fills the trendline column only when the parabola fit is selected, then reports the three
    ''' coefficients rounded to 5 places. With NONE the coefficients stay 0 and are still reported.
    ''' </summary>
    Public Sub CalcColdResistance(ByRef rslt As ResultNet, ByVal iCycle As Short)
        Dim iRow As Int16
        Dim i As Int16
        Dim nRows As Int16
        nRows = CShort(rslt.Data.Rows.Count)

        ' The arrays are filled from index 1 to nRows, and that 1-based layout is the form handed
        ' to RegressionQ. Index 0 is left at zero.
        Dim xvalues(nRows) As Double
        Dim yvalues(nRows) As Double
        Dim myrow As DataRow
        Dim A As Double
        Dim B As Double
        Dim C As Double
        For i = 1 To nRows
            myrow = rslt.Data.Rows.Item(i - 1)
            xvalues(i) = CDbl(myrow.Item(0))
            yvalues(i) = CDbl(myrow.Item(1))
        Next
        Select Case Me.mvarCurveFitSelection
            Case ECurveFitSelection.Parabolla
                regress.RegressionQ(xvalues, yvalues, nRows, A, B, C, 0, 0)
                For iRow = 1 To nRows
                    ' Evaluates the fitted coefficients as Ax^2+Bx+C at each bias. For example,
                    ' A=0.001, B=0.01, C=50 at bias 10 gives 0.1+0.1+50 = 50.2.
                    rslt.Data.Rows.Item(iRow - 1)(2) = A * xvalues(iRow) * xvalues(iRow) + B * xvalues(iRow) + C
                Next
        End Select
        rslt.AddResult2(myNV.CoefA, System.Math.Round(A, 5), iCycle, False)
        rslt.AddResult2(myNV.CoefB, System.Math.Round(B, 5), iCycle, False)
        rslt.AddResult2(myNV.CoefC, System.Math.Round(C, 5), iCycle, False)
    End Sub
    Private Function locValidateInc(ByVal sweepInc As Single) As Boolean
        Dim Resolution As Single
        ' The DC channel takes its step resolution from the source hardware; every other device
        ' type uses a fixed 0.0001.
        If DeviceType = 0 Then
            Resolution = CType(qst.ChannelManager.DCChannel.SRC.Resolution, Single)
        Else
            Resolution = 0.0001
        End If
        locValidateInc = ValidateInc(SharedTestID, mvarSweepFrom, mvarSweepTo, sweepInc, Resolution)
    End Function
    ''' <summary>
    ''' Runs one sweep and adds its readings into rslt's rows. AmbientTemp returns the ambient
    ''' reading taken at the start. An exception ends this sweep through ExceptionHandler without
    ''' reaching RunTest, so the remaining cycles still run.
    ''' </summary>
    Private Sub DoRunTest(ByRef rslt As ResultNet, ByRef cycle As Int16, ByRef AmbientTemp As Single)
        Dim PointCount As Int16
        Dim ReadRes As Single
        Dim Rprev As Single
        Dim stopwatch As New CStopWatchMM

        If Me.locValidateInc(mvarSweepInc) Then
            ' A negative increment sweeps downward, for example from 10 to 2 in steps of -0.5. The
            ' loop condition below handles both directions.
            Dim incDirection As Boolean = mvarSweepInc > 0
            Dim SaveSkipCal As Boolean
            ' Saved here and restored in Finally, because the sweep turns the automatic low-gain
            ' calibration off after one forced run.
            SaveSkipCal = qst.QSTHardware.SkipAutoLoGainCal
            Try
                ' Sensors stay disabled for the whole sweep and are re-enabled in Finally.
                curhdw.SensorsEnabled = False
                AmbientTemp = curhdw.HReadAmbTemp(mvarAverage)
                curhdw.SetField(curhdw.FieldChannel, mvarField)
                Dim rbias As Single
                Dim MRch As Quasi97.cls2xBarG3.eDACCHAN
                Dim AUXch As Quasi97.cls2xBarG3.eDACCHAN
                ' DC channel and reader types drive bias through curhdw and read back the actual
                ' bias. Aux and the other types write AuxBias directly and take the requested
                ' value as the bias.
                If DeviceType <= clsChannelManager.eChannelTypes.Reader Then
                    AUXch = CType(2 + curhdw.MRChannel, cls2xBarG3.eDACCHAN)
                    MRch = CType(3 - curhdw.MRChannel, cls2xBarG3.eDACCHAN)
                    curhdw.SetBias(CShort(1 - curhdw.MRChannel), 0.0) ' activate the sweep channel first!
                    curhdw.SetBias(curhdw.MRChannel, Me.mvarSweepFrom)
                    ' Holds the start bias for the preheat time, so the first reading, which
                    ' becomes Rprev, is taken after that settling.
                    curhdw.Hdelay(CInt(qst.SystemParameters.PreHeatTime * 1000000))
                    ' The measured bias is kept at 1000 times the units Measure returns, which is
                    ' why every MeasureR call divides rbias by 1000.
                    rbias = CType(qst.ChannelManager.DCChannel.SRC.Measure(curhdw.MRChannel, mvarAverage) * 1000, Single)
                ElseIf DeviceType = 2 Then
                    AUXch = CType(0 + curhdw.MRChannel, cls2xBarG3.eDACCHAN)
                    MRch = CType(1 - curhdw.MRChannel, cls2xBarG3.eDACCHAN)
                    qst.Barx2G3Parameters.AuxBias(MRch) = 0.0 ' activate the sweep channel first!
                    qst.Barx2G3Parameters.AuxBias(AUXch) = mvarSweepFrom
                    rbias = mvarSweepFrom
                Else
                    AUXch = CType(2 + curhdw.MRChannel, cls2xBarG3.eDACCHAN)
                    MRch = CType(3 - curhdw.MRChannel, cls2xBarG3.eDACCHAN)
                    qst.Barx2G3Parameters.AuxBias(MRch) = 0.0 ' activate the sweep channel first!
                    qst.Barx2G3Parameters.AuxBias(AUXch) = mvarSweepFrom
                    rbias = mvarSweepFrom
                End If

                ReadRes = CType(qst.ChannelManager.DCChannel.MeasureR(curhdw.MRChannel, mvarAverage, rbias / 1000.0), Single)
                ' Rprev is the reference for every temperature value in this sweep. It is never
                ' updated inside the loop, so each point is compared with this first reading at
                ' SweepFrom.
                Rprev = ReadRes
                Dim calrbias As Single
                Dim bforcal As Boolean
                'dummy read for smt programming of DACS
                qst.QSTHardware.AutoLoGainCal(curhdw.MRChannel)
                qst.QSTHardware.SkipAutoLoGainCal = True
                ' Set so that the first measured point waits skippointdelay before reading.
                bforcal = True
                'Note because of this waiting at 0 to for smt reset this forces the
                ' projected sequence of events to be changed before this test can be made to support
                ' dual channel operation.
                Dim nPtz As Integer
                ' Number of planned points, used only for the progress bar. The defaults 2 to 10
                ' in steps of 0.5 give (10-2)/0.5+1 = 17.
                nPtz = CInt((mvarSweepTo - mvarSweepFrom) / mvarSweepInc + 1)

                PointCount = 0 ' incriment in run pointcount loop
                ' RowIdx counts only measured points, while PointCount counts every point, so
                ' skipped biases leave no row and do not shift later rows.
                Dim RowIdx As Int16 = 0
                ' Rounding to 5 places here and when stepping keeps the endpoint comparison from
                ' missing SweepTo by a small floating-point error.
                calrbias = (CType(Math.Round(mvarSweepFrom, 5), Single))

                ' AbortTest is checked before every point, so an abort stops the sweep between
                ' readings.
                Do While Not AbortTest AndAlso _
                    ((incDirection AndAlso calrbias <= mvarSweepTo) OrElse (Not incDirection AndAlso calrbias >= mvarSweepTo))
                    Dim DontMeasure As Boolean = False
                    If Math.Abs(calrbias) > SkipBias Then
                        Select Case DeviceType
                            Case clsChannelManager.eChannelTypes.Channel, clsChannelManager.eChannelTypes.Reader
                                ' When either endpoint is beyond 20 in magnitude, points at or
                                ' below 21 are skipped on these types. For a sweep from 2 to 30,
                                ' the points from 2 through 21 get no reading.
                                If (Math.Abs(mvarSweepFrom) > 20 Or Math.Abs(mvarSweepTo) > 20) And Math.Abs(calrbias) <= 21 Then
                                    DontMeasure = True
                                End If
                                If Not DontMeasure Then
                                    curhdw.SetBias(curhdw.MRChannel, calrbias)
                                    rbias = curhdw.GetBias(curhdw.MRChannel)
                                End If
                            Case Else
                                ' Non-DC types write the bias on the aux DAC chosen above and read
                                ' it back, so rbias holds the value the DAC kept.
                                qst.Barx2G3Parameters.AuxBias(AUXch) = calrbias
                                rbias = qst.Barx2G3Parameters.AuxBias(AUXch)
                        End Select
                    Else
                        DontMeasure = True
                        ' A skipped point re-arms the settle wait, so the next measured point
                        ' after a gap waits skippointdelay.
                        bforcal = True
                    End If
                    If Not DontMeasure Then
                        Dim locRow As DataRow
                        ' On the first cycle, a row is appended once the measured-point index
                        ' reaches the row count. On later cycles the existing row at that index
                        ' is reused, so resistance and temperature add up across cycles.
                        If RowIdx >= rslt.Data.Rows.Count Then
                            locRow = rslt.Data.Rows.Add(New Object() {0, 0, 0, 0})
                        Else
                            locRow = rslt.Data.Rows.Item(RowIdx)
                        End If
                        RowIdx += 1S

                        ' Do Events so the live plot will update
                        System.Windows.Forms.Application.DoEvents()
                        If bforcal Then
                            ' The settle wait runs once after a gap, and BiasDelay below runs
                            ' before every reading.
                            gTimer.Wait(skippointdelay)
                            bforcal = False
                        End If
                        gTimer.Wait(mvarBiasDelay)
                        ReadRes = CType(qst.ChannelManager.DCChannel.MeasureR(curhdw.MRChannel, Me.Average, rbias / 1000.0), Single)
                        ' Guards the division in the temperature formula below when the first
                        ' reading was 0.
                        If Rprev = 0 Then
                            Rprev = 1.0E-08
                        End If

                        'Measure res and temp and add to the rowss
                        locRow.Item(0) = rbias
                        ' Resistance is added to whatever earlier cycles left in this row; RunTest
                        ' divides by Cycles afterwards.
                        locRow.Item(1) = CType(locRow.Item(1), Single) + ReadRes
                        If qst.SystemParameters.KBetaConstant <> 0 Then
                            ' Temperature is ambient plus the relative change from the first
                            ' reading divided by the beta constant. With Rprev 50, ReadRes 51 and
                            ' K 0.002, it adds (51-50)/50/0.002 = 10 degrees. With K 0 the column
                            ' is left unchanged.
                            locRow.Item(3) = CType(locRow.Item(3), Single) + AmbientTemp + (ReadRes - Rprev) / Rprev / CType(qst.SystemParameters.KBetaConstant, Single)
                        End If
                    End If
                    ' Incremented for skipped points too, so progress and the next bias advance
                    ' regardless of whether a reading was taken.
                    PointCount += 1

                    If nPtz > 0 Then
                        ' Overall progress across all cycles. With 17 points and 3 cycles, point 5
                        ' of cycle 2 gives (17+5)/51 ≈ 0.43.
                        qst.QstStatus.ProgressDual(Me) = ((cycle - 1) * nPtz + PointCount) / (mvarCycles * nPtz)
                    End If
                    ' Each bias is computed from the start value and the point index rather than
                    ' by adding the step repeatedly, so rounding error does not build up over a
                    ' long sweep.
                    calrbias = Math.Round(mvarSweepFrom + PointCount * mvarSweepInc, 5)
                Loop
            Catch ex As Exception
                ExceptionHandler(SharedTestID & "DoRunTest", ex, ErrModID)
            Finally
                qst.QSTHardware.SkipAutoLoGainCal = SaveSkipCal
                ' Field, bias and sensors are put back even when the sweep throws or is aborted.
                curhdw.SetField(curhdw.FieldChannel, qst.SystemParameters.DefaultField)
                RestoreDefaultBias()
                curhdw.SensorsEnabled = True
                qst.QstStatus.ClearStatus()
            End Try
        End If
    End Sub
    Public Sub New()
        MyBase.New()
        Try
            ' Must run before the parameters are registered, because DeviceType validation indexes
            ' the channel list it builds.
            RebuildChannels()
            MyBase.RegisterResults2(myNV)
            ' Each entry links a display label to a property by name so the host can read and set
            ' it; CurveFitSelection is shown through CurveFitLabel.
            Me.colParameters.Add(New clsTestParam("Averages", "Average", Me, Average.GetType, True, True))
            Me.colParameters.Add(New clsTestParam("Cycles", "Cycles", Me, Cycles.GetType, True, True))
            Me.colParameters.Add(New clsTestParam("Sweep From", "SweepFrom", Me, SweepFrom.GetType, True, True))
            Me.colParameters.Add(New clsTestParam("Sweep To", "SweepTo", Me, SweepTo.GetType, True, True))
            Me.colParameters.Add(New clsTestParam("Sweep Inc", "SweepInc", Me, SweepInc.GetType, True, True))
            Me.colParameters.Add(New clsTestParam("Field (Oe)", "Field", Me, Field.GetType, True, True))
            Me.colParameters.Add(New clsTestParam("CurveFitSelection", "CurveFitSelection", Me, CurveFitSelection.GetType, False, False, , AddressOf CurveFitLabel))
        Catch e As Exception
            ExceptionHandler("New", e, ErrModID)
        End Try
    End Sub
    Public Function CurveFitLabel(ByVal CurveFitSelect As Object) As String
        ' Converts the stored selection to its display text, so 0 gives "None" and 1 gives
        ' "Ax^2+Bx+C".
        CurveFitLabel = mvarCurveFitNames(CInt(CurveFitSelect))
    End Function
    ''' <summary>
    ''' Picks bias limits by tester configuration. HSA and the DC channel on 2xBarG3 use the shared
    ''' ValidateBias. Aux uses the DAC4 maximum and the other 2xBarG3 types use the DAC6 maximum,
    ''' each for the chosen range, or for the system aux or shield mode when BiasRange is 0. Other
    ''' configurations check a limit list built from MaximumBiasCurrent and fixed bounds.
    ''' </summary>
    Private Function resDeltaValidateBias(ByRef item As Single, ByRef label As String) As Boolean
        Dim maxResBias As Single
        Dim maxvalue As Single
        Select Case qst.SystemParameters.TesterConfig
            Case CONFIGHSA
                resDeltaValidateBias = ValidateBias(item, label)
            Case config2xBarG3
                Select Case Me.DeviceType
                    Case clsChannelManager.eChannelTypes.Channel
                        resDeltaValidateBias = ValidateBias(item, label)
                    Case clsChannelManager.eChannelTypes.Aux
                        If BiasRange = 0 Then 'For Auto
                            maxResBias = qst.Barx2G3Parameters.AuxBiasMaxVal(Quasi97.cls2xBarG3.eDACCHAN.DAC4, CType(qst.SystemParameters.AuxBiasMode, cls2xBarG3.EAuxMode))
                        Else
                            maxResBias = qst.Barx2G3Parameters.AuxBiasMaxVal(Quasi97.cls2xBarG3.eDACCHAN.DAC4, NewBiasRange(BiasRange))
                        End If
                        resDeltaValidateBias = ValidateItem(item, -maxResBias, maxResBias, label)
                    Case Else
                        If BiasRange = 0 Then 'For Auto
                            maxvalue = qst.Barx2G3Parameters.AuxBiasMaxVal(Quasi97.cls2xBarG3.eDACCHAN.DAC6, CType(qst.SystemParameters.ShieldBiasMode, cls2xBarG3.EAuxMode))
                        Else
                            maxvalue = qst.Barx2G3Parameters.AuxBiasMaxVal(Quasi97.cls2xBarG3.eDACCHAN.DAC6, NewBiasRange(BiasRange))
                        End If
                        resDeltaValidateBias = ValidateItem(item, -maxvalue, +maxvalue, label)
                End Select
            Case Else
                Try
                    resDeltaValidateBias = ValidateItemExcep(item, label, New Single() {-qst.SystemParameters.MaximumBiasCurrent, _
                                                                                 +qst.SystemParameters.MaximumBiasCurrent, _
                                                                                 -1000, -21, +21, +1000})
                Catch exc As Exception
                    ' An exception from the limit check counts as invalid, so the caller keeps the
                    ' previous value.
                    resDeltaValidateBias = False
                End Try
        End Select
    End Function
    Private Sub SelectBiasRange(ByRef Channel As Quasi97.cls2xBarG3.eDACCHAN, ByRef BiasVal As Single, _
                               Optional ByVal biasmode As Int16 = -1)
        ' Changes the aux bias mode only on 2xBarG3 testers and only when a mode of 0 or more is
        ' passed; the default -1 leaves everything unchanged.
        If curhdw.TesterConfig = config2xBarG3 Then
            With qst.Barx2G3Parameters
                If biasmode >= 0 Then
                    .AuxBiasMode(Channel) = CType(biasmode, cls2xBarG3.EAuxMode)
                End If
            End With
        End If
    End Sub

    Private Sub SelectProperGain(ByRef Channel As Int16, Optional ByRef Gainselect As Int16 = -1)
        If curhdw.TesterConfig = config2xBarG3 Then
            With qst.Barx2G3Parameters
                ' Changes the resistance gain only on 2xBarG3 testers and only for a selection of
                ' 0 or more; the default -1 does nothing.
                If Gainselect >= 0 Then
                    .ResistanceGainSelect = Gainselect
                End If
            End With
        End If
    End Sub
    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, MyTable)
    End Function
    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub
    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            ContainsGraph = -1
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
            Return 80
        End Get
    End Property
    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(Dbptr, MyTable)
        ' After the record is removed the connection is dropped, so later store and restore calls
        ' do nothing until SetDBase runs again.
        Dbptr = Nothing
    End Sub
    Public Overrides Sub RestoreParameters()
        If Me.Dbptr Is Nothing = False Then
            Try
                Dbptr.Open()
                Dim mydr As OleDbDataReader
                Dim DBCmd As New OleDb.OleDbCommand("SELECT * FROM Temperature WHERE Setup=?") With {
                    .Connection = Dbptr
                }
                DBCmd.Parameters.AddWithValue("@Setup", Setup)
                DBCmd.ExecuteScalar()
                mydr = DBCmd.ExecuteReader

                ' When no row exists for this Setup, one is inserted holding only the Setup key
                ' and read back, so the reads below work on a freshly created record.
                If mydr.Read() = False Then
                    'there are no records so create a record
                    mydr.Close()
                    Dim myDBcmd As New OleDb.OleDbCommand("INSERT INTO Temperature (Setup) VALUES (?)", Dbptr)
                    myDBcmd.Parameters.AddWithValue("@Setup", Setup)
                    myDBcmd.ExecuteNonQuery()
                    DBCmd.ExecuteNonQuery()
                    mydr = DBCmd.ExecuteReader
                    mydr.Read()
                End If

                If mydr Is Nothing = False Then
                    ' Fields are assigned directly, skipping the validating setters; only
                    ' BiasDelay goes through its property and so gets its range check.
                    mvarDevicetype = CShort(mydr.Item("DeviceType"))
                    mvarDevicelName = CStr(mydr.Item("DeviceName"))
                    mvarBiasRange = CShort(mydr.Item("BiasRange"))
                    mvarMeasureGain = CShort(mydr.Item("MeasureGain"))
                    mvarCycles = CShort(mydr.Item("Cycles"))
                    mvarAverage = CShort(mydr.Item("Averages"))
                    mvarSweepFrom = CSng(mydr.Item("FromBias"))
                    mvarSweepTo = CSng(mydr.Item("ToBias"))
                    mvarSweepInc = CSng(mydr.Item("IncBias"))
                    mvarField = CSng(mydr.Item("Field"))
                    mvarCurveFitSelection = CType(mydr.Item("CurveFitSelection"), ECurveFitSelection)
                    SkipBias = CSng(mydr.Item("SkipBias"))
                    BiasDelay = CSng(mydr.Item("BiasDelay"))
                    ' Re-links the stored device index and name to the current channel list, since
                    ' custom mux channels may sit at different indexes than when the record was
                    ' saved.
                    ReMatchChnlType(mvarDevicetype, mvarDevicelName, devTypeAuxID, devTypeNameID, True, MuxChnlTypes, ErrModID)
                End If
                Me.updaterequiredChannelInterface()
                RaiseRestoreParams()
            Catch e As Exception
                ExceptionHandler("RestoreParameters", e, ErrModID)
            Finally
                ' The connection is closed whether the restore succeeded or not, so each call
                ' opens and closes it.
                If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Runs all cycles as one result. It backs up the channel, mux, gain and bias state, configures
    ''' the hardware for the device type, sweeps, averages, fits and reports, then restores the
    ''' saved state in Finally, even after an early exit or an exception.
    ''' </summary>
    Public Overrides Sub RunTest()
        Dim cycle As Int16
        Dim stopwatch As New CStopWatchMM

        Dim PreviousGainSelect As Int16
        Dim RawBiasTCNeeded As Boolean
        Dim PreviousDevChanName As String
        Dim PreviousDevicetype As Int16
        Dim PreviousDualChanMode As Boolean
        Dim PreviousMuxAddr As Int16
        Dim PreviousIsoMuxAddr As Int16

        Dim PreviousSweepBias(1) As Single
        Dim PreviousELGPins As cls2xBarG3.eELGPins
        Dim PreviousAuxBiasMode As cls2xBarG3.EAuxMode
        Dim PrevAuxBiasEnable As Short
        Dim PrevAuxBiasOnInReadMode As Short
        Dim PrevAuxBiasVal(1) As Single
        Dim SelectAuxCh As cls2xBarG3.eDACCHAN
        Dim AmbientTemp As Single
        Dim TempAverage As Single

        ' Without a selected head no state is changed and no result is created.
        If qst.QuasiParameters.CurrentHead = -1 Then Exit Sub

        'check current mux mode versus current channel for proper mux mode
        If CheckMuxMode(mvarDevicetype, devTypeNameID, mvarDevicelName, ErrModID, RawBiasTCNeeded) = False Then Exit Sub

        'Backup channel parameters
        PreviousDevicetype = mvarDevicetype
        PreviousDevChanName = qst.ChannelManager.CurrentCustomChannel
        PreviousDualChanMode = qst.Hardware.DualChanMode
        PrevAuxBiasVal(0) = qst.QSTHardware.GetReadBias(cls2xBarG3.eDACCHAN.DAC0)
        PrevAuxBiasVal(1) = qst.QSTHardware.GetReadBias(cls2xBarG3.eDACCHAN.DAC1)
        PreviousIsoMuxAddr = qst.Barx2G3Parameters.ISOMuxAddr
        If qst.SystemParameters.TesterConfig = config2xBarG3 Then
            PreviousMuxAddr = qst.Barx2G3Parameters.MuxAddr
            PreviousGainSelect = qst.Barx2G3Parameters.ResistanceGainSelect
            If RawBiasTCNeeded Then
                mvarDevicetype = clsChannelManager.eChannelTypes.Aux
                qst.ChannelManager.CurrentCustomChannel = mvarDevicelName
            End If
            Select Case DeviceType
                Case clsChannelManager.eChannelTypes.Aux
                    ' Aux uses DAC 0 or 1 and the reader and ELG types use DAC 2 or 3, chosen by
                    ' the MR channel.
                    SelectAuxCh = CType(0 + curhdw.MRChannel, cls2xBarG3.eDACCHAN)
                Case clsChannelManager.eChannelTypes.Reader, clsChannelManager.eChannelTypes.ELGA, clsChannelManager.eChannelTypes.ELGB, clsChannelManager.eChannelTypes.ELGC, clsChannelManager.eChannelTypes.ELGD
                    SelectAuxCh = CType(2 + curhdw.MRChannel, cls2xBarG3.eDACCHAN)
                Case Quasi97.cls2xBarG3.eChannelTypes.Hall
            End Select
            Dim otherbias As cls2xBarG3.eDACCHAN
            ' Clearing the lowest bit gives the even DAC of the pair, so channel 3 gives 2. Both
            ' DACs of the pair are saved for restoring.
            otherbias = CType((SelectAuxCh >> 1) << 1, cls2xBarG3.eDACCHAN)
            PreviousSweepBias(0) = qst.Barx2G3Parameters.AuxBias(otherbias)
            PreviousSweepBias(1) = qst.Barx2G3Parameters.AuxBias(CType(otherbias + 1, cls2xBarG3.eDACCHAN))
            PreviousELGPins = qst.Barx2G3Parameters.ELGPins(SelectAuxCh)
            PreviousAuxBiasMode = qst.Barx2G3Parameters.AuxBiasMode(SelectAuxCh)
            PrevAuxBiasEnable = qst.Barx2G3Parameters.AuxBiasEnable(SelectAuxCh)
            PrevAuxBiasOnInReadMode = qst.Barx2G3Parameters.AuxBiasOnInReadMode(SelectAuxCh)
        End If

        Try
            qst.Normalization.InitTest2(TestID, -1)
            qst.Normalization.GetAdaptParam2(TestID, Me.Setup, "", 0)
            ' The stored endpoints and field are checked again against the current hardware before
            ' anything is driven. A failure sets AbortTest and returns through Finally, so the
            ' backed-up state is still restored.
            If resDeltaValidateBias(mvarSweepFrom, SharedTestID & "SweepFrom") = False Or _
                resDeltaValidateBias(mvarSweepTo, SharedTestID & "Sweep To") = False Or _
                ValidateItem(mvarField, curhdw.MinField, curhdw.MaxField, SharedTestID & "Field") = False Then
                AbortTest = True
                Exit Sub
            End If

            ' The test is not dual-channel capable, so dual-channel mode is switched off for the
            ' run and restored in Finally.
            qst.Hardware.DualChanMode = False

            If qst.OptionsParameters.AutoClearResults Then Me.ClearResults()
            qst.QstStatus.Message = "Running " & Me.TestID
            stopwatch.Reset()

            Dim biasunit As String = "mA"
            If DeviceType = clsChannelManager.eChannelTypes.Channel Then biasunit = qst.ChannelManager.DCChannel.BiasUnit

            Dim rslt As New ResultNet
            ' The newest result goes to index 0, which the grading and logging calls below refer
            ' to.
            colResults.Insert(0, rslt)
            ' The column order is fixed, because DoRunTest and CalcColdResistance address the
            ' columns by index: 0 bias, 1 resistance, 2 trendline, 3 temperature.
            With rslt.Data.Columns
                .Clear()
                .Add("Bias (" & biasunit & ")", GetType(Single))
                .Add("Res (Ohm)", GetType(Single))
                .Add("Trendline Res", GetType(Single))
                .Add("Temp (Deg)", GetType(Single))
            End With
            ' While the parameters and the three per-cycle results are added, the device type
            ' holds its saved value, not the temporary Aux value.
            If RawBiasTCNeeded Then mvarDevicetype = PreviousDevicetype
            rslt.AddParameters(colParameters)
            rslt.AddResult2(myNV.Res, 0, 1, True)
            rslt.AddResult2(myNV.TrendOhm, 0, 1, True)
            rslt.AddResult2(myNV.mrTemp, 0, 1, True)
            If RawBiasTCNeeded Then mvarDevicetype = clsChannelManager.eChannelTypes.Aux
            If qst.SystemParameters.TesterConfig = config2xBarG3 Then
                PreviousMuxAddr = qst.Barx2G3Parameters.MuxAddr
                PreviousELGPins = qst.Barx2G3Parameters.ELGPins(SelectAuxCh)
                PreviousGainSelect = qst.Barx2G3Parameters.ResistanceGainSelect
                ' MeasureGain 1 selects gain 4, and higher values select MeasureGain minus 2, so 3
                ' gives 1. A MeasureGain of 0 leaves the current gain untouched.
                If MeasureGain = 1 Then qst.Barx2G3Parameters.ResistanceGainSelect = 4
                If MeasureGain > 1 Then qst.Barx2G3Parameters.ResistanceGainSelect = CType(MeasureGain - 1, Int16) - 1
                Select Case DeviceType
                    Case clsChannelManager.eChannelTypes.Reader
                        ' With BiasRange 0 the reader is switched at the 16-bit mode; otherwise
                        ' the chosen range is used.
                        If Me.BiasRange > 0 Then
                            qst.Barx2G3Parameters.SafeSwitch(SelectAuxCh, cls2xBarG3.eELGPins.AUX, NewBiasRange(BiasRange), 0, 0, 1)
                        Else
                            qst.Barx2G3Parameters.SafeSwitch(SelectAuxCh, cls2xBarG3.eELGPins.AUX, cls2xBarG3.EAuxMode._16BIT, 0, 0, 1)
                        End If
                    Case clsChannelManager.eChannelTypes.Aux
                        If Me.BiasRange > 0 Then qst.Barx2G3Parameters.AuxBiasMode(SelectAuxCh) = NewBiasRange(BiasRange)
                        qst.Barx2G3Parameters.ELGPins(SelectAuxCh) = cls2xBarG3.eELGPins.AELG
                        ' twopt chooses between two mux addresses, each different for every device
                        ' type. A nonzero refres sets bit value 64 in a register, which differs
                        ' between Aux and the ELG types.
                        If twopt = 0 Then
                            qst.Barx2G3Parameters.MuxAddr = &H99S
                        Else
                            qst.Barx2G3Parameters.MuxAddr = &HFCS
                        End If
                        qst.Barx2G3Parameters.AuxBiasEnable(SelectAuxCh) = 1
                        qst.Barx2G3Parameters.AuxBiasOnInReadMode(SelectAuxCh) = 1
                        If refres <> 0 Then
                            qst.Barx2G3Parameters.SetRegBits(&H39S, 64, 0)
                        End If
                    Case clsChannelManager.eChannelTypes.ELGA
                        If Me.BiasRange > 0 Then
                            qst.Barx2G3Parameters.AuxBiasMode(SelectAuxCh) = NewBiasRange(BiasRange)
                        End If
                        qst.Barx2G3Parameters.ELGPins(SelectAuxCh) = cls2xBarG3.eELGPins.AELG
                        If twopt = 0 Then
                            qst.Barx2G3Parameters.MuxAddr = &HBAS
                        Else
                            qst.Barx2G3Parameters.MuxAddr = &HFDS
                        End If
                        qst.Barx2G3Parameters.AuxBiasEnable(SelectAuxCh) = 1
                        qst.Barx2G3Parameters.AuxBiasOnInReadMode(SelectAuxCh) = 1
                        If refres <> 0 Then
                            qst.Barx2G3Parameters.SetRegBits(&H3AS, 64, 0)
                        End If
                    Case clsChannelManager.eChannelTypes.ELGB
                        If Me.BiasRange > 0 Then
                            qst.Barx2G3Parameters.AuxBiasMode(SelectAuxCh) = NewBiasRange(BiasRange)
                        End If
                        qst.Barx2G3Parameters.ELGPins(SelectAuxCh) = cls2xBarG3.eELGPins.BELG
                        If twopt = 0 Then
                            qst.Barx2G3Parameters.MuxAddr = &HDBS
                        Else
                            qst.Barx2G3Parameters.MuxAddr = &HFES
                        End If
                        qst.Barx2G3Parameters.AuxBiasEnable(SelectAuxCh) = 1
                        qst.Barx2G3Parameters.AuxBiasOnInReadMode(SelectAuxCh) = 1
                        If refres <> 0 Then
                            qst.Barx2G3Parameters.SetRegBits(&H3AS, 64, 0)
                        End If
                    Case clsChannelManager.eChannelTypes.ELGC
                        If Me.BiasRange > 0 Then
                            qst.Barx2G3Parameters.AuxBiasMode(SelectAuxCh) = NewBiasRange(BiasRange)
                        End If
                        qst.Barx2G3Parameters.ELGPins(SelectAuxCh) = cls2xBarG3.eELGPins.CELG
                        If twopt = 0 Then
                            qst.Barx2G3Parameters.MuxAddr = &H66S
                        Else
                            qst.Barx2G3Parameters.MuxAddr = &H7FS
                        End If
                        qst.Barx2G3Parameters.AuxBiasEnable(SelectAuxCh) = 1
                        qst.Barx2G3Parameters.AuxBiasOnInReadMode(SelectAuxCh) = 1
                        If refres <> 0 Then
                            qst.Barx2G3Parameters.SetRegBits(&H3AS, 64, 0)
                        End If
                    Case clsChannelManager.eChannelTypes.ELGD
                        If Me.BiasRange > 0 Then
                            qst.Barx2G3Parameters.AuxBiasMode(SelectAuxCh) = NewBiasRange(BiasRange)
                        End If
                        qst.Barx2G3Parameters.ELGPins(SelectAuxCh) = cls2xBarG3.eELGPins.DELG
                        qst.Barx2G3Parameters.ISOMuxAddr = &H30S
                        If twopt = 0 Then
                            qst.Barx2G3Parameters.MuxAddr = &H98S
                        Else
                            qst.Barx2G3Parameters.MuxAddr = &HF8S
                        End If
                        qst.Barx2G3Parameters.AuxBiasEnable(SelectAuxCh) = 1
                        qst.Barx2G3Parameters.AuxBiasOnInReadMode(SelectAuxCh) = 1
                        If refres <> 0 Then
                            qst.Barx2G3Parameters.SetRegBits(&H3AS, 64, 0)
                        End If
                    Case Quasi97.cls2xBarG3.eChannelTypes.Hall

                End Select

            End If

            ' TempAverage receives each cycle's ambient reading, and the sum is divided by the
            ' cycle count below.
            For cycle = 1 To mvarCycles
                Me.DoRunTest(rslt, cycle, TempAverage)
                AmbientTemp += TempAverage
            Next

            'adjust for number of cycles
            For iRow As Int16 = 0 To rslt.Data.Rows.Count - 1
                For iCol As Int16 = 1 To rslt.Data.Columns.Count - 1
                    rslt.Data.Rows.Item(iRow).Item(iCol) = Math.Round(CType(rslt.Data.Rows.Item(iRow).Item(iCol), Single) / mvarCycles, 3)
                Next
            Next
            rslt.AddResult2(myNV.AmbTemp, Math.Round(AmbientTemp / mvarCycles, 2), 1, False)
            ' The fit must follow the averaging so that it works on per-cycle means and fills the
            ' trendline column before statistics are computed.
            CalcColdResistance(rslt, 1)
            rslt.CalcStats2(True, 1)
            ' Res Delta is item 4 of the first results row over item 1, times 100 and halved; 0.5
            ' over 50 gives 0.5. When item 1 is zero, 1000000 is recorded instead.
            If CType(rslt.Results.Rows.Item(0).Item(1), Single) <> 0 Then
                rslt.AddResult2(myNV.ResDelta, System.Math.Round(CType(rslt.Results.Rows.Item(0).Item(4), Single) / CType(rslt.Results.Rows.Item(0).Item(1), Single) * 100 / 2, 3), 1, True)
            Else
                rslt.AddResult2(myNV.ResDelta, 1000000, 1, True)
            End If
            ' One notification per plotted column: resistance, trendline and temperature.
            RaiseNewDataAvailable(colResults.Count, 1, -1, 0)
            RaiseNewDataAvailable(colResults.Count, 2, -1, 1)
            RaiseNewDataAvailable(colResults.Count, 3, -1, 2)

            qst.Normalization.AddResultforRecordNET2(TestID, Me.Setup, "", rslt)
            qst.GradingParameters.GradeTestNet2(Me, 0)
            rslt.AddInfo2(Me, stopwatch.ElapsedMilliseconds / 1000.0F, qst.QuasiParameters.CurInfo)
            RaiseNewResultsAvailable(New Integer() {0})
            RaiseNewInfoAvailable()
            If Not qst.QuasiParameters.ProductionMode Then
                qst.QuasiParameters.LogResults2(Me, 0, 1, 1, True)
            End If

        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
        Finally
            'Restore channel parameters
            If qst.SystemParameters.TesterConfig = config2xBarG3 Then
                qst.Barx2G3Parameters.ISOMuxAddr = PreviousIsoMuxAddr
                qst.Barx2G3Parameters.MuxAddr = PreviousMuxAddr
                qst.Barx2G3Parameters.ResistanceGainSelect = PreviousGainSelect
                ' Aux switching is undone only for device types at or above Aux, matching the
                ' types whose pins and modes were changed above.
                If DeviceType >= Quasi97.cls2xBarG3.eChannelTypes.Aux Then
                    qst.Barx2G3Parameters.SafeSwitch(SelectAuxCh, PreviousELGPins, PreviousAuxBiasMode, PreviousSweepBias(0), PreviousSweepBias(1), PrevAuxBiasEnable)
                    qst.Barx2G3Parameters.AuxBiasOnInReadMode(SelectAuxCh) = PrevAuxBiasOnInReadMode
                End If
            End If
            ' The read biases saved at the start are written back to both channels on every
            ' configuration.
            qst.QSTHardware.SetBias(0, PrevAuxBiasVal(0))
            qst.QSTHardware.SetBias(1, PrevAuxBiasVal(1))
            ' Undoes the temporary switch to Aux and the custom channel made for RawBiasTCNeeded.
            If RawBiasTCNeeded Then
                mvarDevicetype = PreviousDevicetype
                qst.ChannelManager.CurrentCustomChannel = PreviousDevChanName
            End If

            qst.Hardware.DualChanMode = PreviousDualChanMode 'Restore dual chan mode, only reconfig hardware if needed
            qst.QstStatus.Progress = 0
            qst.QstStatus.ClearStatus()
        End Try
    End Sub
    Public Overloads Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        GenericSetDBase(Dbptr, NewDBase)
    End Sub
    Public Overrides Sub StoreParameters()
        ' The adapter selects the row for this Setup. If none exists a blank row is added, so
        ' Update inserts it; otherwise the existing row is updated. The command builder's bracket
        ' quoting covers the column names.
        Dim mytable As New DataTable
        Dim mydbDA As OleDb.OleDbDataAdapter
        Dim dbCB As OleDb.OleDbCommandBuilder
        If Me.Dbptr Is Nothing = False Then
            mydbDA = New OleDb.OleDbDataAdapter("SELECT * FROM Temperature WHERE Setup=?", Dbptr)
            mydbDA.SelectCommand.Parameters.AddWithValue("@Setup", Setup)
            dbCB = New OleDb.OleDbCommandBuilder(mydbDA)
            dbCB.QuotePrefix = "["
            dbCB.QuoteSuffix = "]"
            Try
                Dbptr.Open()
                mydbDA.UpdateCommand = dbCB.GetUpdateCommand
                If mydbDA.Fill(mytable) = 0 Then
                    mytable.Rows.Add()
                End If
                mytable.Rows.Item(0)("Setup") = Setup
                mytable.Rows.Item(0)("Cycles") = mvarCycles
                mytable.Rows.Item(0)("Averages") = mvarAverage
                mytable.Rows.Item(0)("FromBias") = mvarSweepFrom
                mytable.Rows.Item(0)("ToBias") = mvarSweepTo
                mytable.Rows.Item(0)("IncBias") = mvarSweepInc
                mytable.Rows.Item(0)("Field") = mvarField
                mytable.Rows.Item(0)("CurveFitSelection") = mvarCurveFitSelection
                mytable.Rows.Item(0)("DeviceType") = mvarDevicetype
                mytable.Rows.Item(0)("DeviceName") = mvarDevicelName
                mytable.Rows.Item(0)("MeasureGain") = mvarMeasureGain
                mytable.Rows.Item(0)("BiasRange") = mvarBiasRange
                mytable.Rows.Item(0)("SkipBias") = SkipBias
                mytable.Rows.Item(0)("BiasDelay") = BiasDelay
            Catch e As Exception
                ExceptionHandler("StoreParameters", e, ErrModID)
            End Try
            ' Update runs in its own Try, so errors filling the row and errors writing it are
            ' reported under different labels, and the connection is closed in either case.
            Try
                mydbDA.Update(mytable)
            Catch e As Exception
                ExceptionHandler("StoreParameters2", e, ErrModID)
            Finally
                Dbptr.Close()
            End Try
        End If
    End Sub
    Public Overrides ReadOnly Property TestID() As String
        Get
            TestID = SharedTestID
        End Get
    End Property
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        ' Colours the resistance, trendline and temperature series; any other column keeps the
        ' colour passed in.
        Select Case dataColIDX
            Case 1
                cl = Drawing.Color.Red
            Case 2
                cl = Drawing.Color.Blue
            Case 3
                cl = Drawing.Color.Green
        End Select
        LineType = 0
    End Sub

    Private Sub updaterequiredChannelInterface()
        ' Only the DC channel type needs the host to provide an iResChannel interface; all other
        ' types need none.
        If mvarDevicetype = 0 Then
            RequiredChannelInterface = New String() {"iResChannel"}
        Else
            RequiredChannelInterface = New String() {}
        End If
    End Sub
    ''' <summary>
    ''' Builds the list that DeviceType indexes. Channel always comes first; on 2xBarG3 the six
    ''' fixed types follow, then the user names of all custom pin-mux channels, starting at index 7.
    ''' </summary>
    Public Sub RebuildChannels()
        Dim muxedTypes As New List(Of String)
        muxedTypes.Add("Channel")
        If qst.SystemParameters.TesterConfig = config2xBarG3 Then
            muxedTypes.Add("Reader 16-Bit")
            muxedTypes.Add("Aux Point")
            muxedTypes.Add("ELG A")
            muxedTypes.Add("ELG B")
            muxedTypes.Add("ELG C")
            muxedTypes.Add("ELG D(Gen3B)")
            Dim iChnls As List(Of clsChannelManager.CustomChannel)
            iChnls = qst.ChannelManager.GetCustomChannels(GetType(iPinMuxChannel))
            ' Cleared before refilling, so a rebuild replaces the custom names instead of
            ' appending duplicates.
            MuxChnlTypes.Clear()
            For Each Channel In iChnls
                MuxChnlTypes.Add(Channel.UserName)
            Next
            muxedTypes.AddRange(MuxChnlTypes)
        End If
        mvarChnlTypes = muxedTypes.ToArray()

    End Sub
End Class
