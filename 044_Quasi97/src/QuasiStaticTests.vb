''' <summary>
''' Runs a configurable sequence of quasi-static head measurements and collects one value per
''' iteration into a ResultNet data table, followed by per-column statistics. Each QSTTestItem in
''' TestSequence carries a type, field, bias, iteration count and its own preconditioning stress.
''' RunTest walks the enabled items in order, running each item's stress, dispatching to
''' MeasureAmplitudes, MeasureAmplitudeOe or an inline case, and then restoring the stress
''' parameters. The helpers rely on fields that only RunTest prepares: CurChan, NotCurChan,
''' CaptureBothChan, BiasChange, SaveBias and colDualChanResults. Second-channel values are stored
''' in colDualChanResults during a capture pass and read back when DualChanMode is on. Settings
''' persist through the OLE DB connection that SetDBase builds: one QuasiStatic row per setup, with
''' five columns per item keyed by the item's name.
''' </summary>
Public Class QuasiStaticTests
    Inherits Quasi97.clsQSTTestNET

    ''' <summary>
    ''' Indexed by the QSTSimpleTestsEn value, so its order must match the enum. The same strings
    ''' label result columns and are stored in the database's "Name" columns, and RestoreParameters
    ''' maps them back to the enum by searching this array.
    ''' </summary>
    Public Shared TestNameByType() As String = {"Amp @ Oe", "Amplitude", "Resistance", "Read Bias", "Ambient Temperature", "Resistance 16-Bit"}

    ''' <summary>
    ''' Prefix passed to ExceptionHandler so logged errors show which module raised them.
    ''' </summary>
    Private Const ErrModID As String = "QuasiStaticTests: "
    Private Const DBTable As String = "QuasiStatic"

    ''' <summary>
    ''' Built but not opened by SetDBase, and Nothing when no database is set. StoreParameters,
    ''' RestoreParameters and RemoveRecord each open and close it within one call; RemoveRecord also
    ''' releases it afterwards.
    ''' </summary>
    Private DbPtr As OleDb.OleDbConnection
    ''' <summary>
    ''' Holds the labels of the seven result columns that one amplitude item produces. AddResultName
    ''' combines them with the item's name, field and bias.
    ''' </summary>
    Protected Structure NRStructure
        Public AmpPkPk_PosAmp As String
        Public AmpPkPk_NegAmp As String
        Public AmpPkPk_PkPk As String
        Public AmpPkPk_Asym As String
        Public AmpPkPk_drr As String
        Public AmpPkPk_BPoint As String
        Public AmpPkPk_PreampPkPk As String
    End Structure

    ''' <summary>
    ''' Shared, so every constructor call rewrites the same label strings for all instances.
    ''' </summary>
    Private Shared NR As NRStructure
    ''' <summary>
    ''' Returned by TestID and used as the prefix of each preconditioning owner ID, for example
    ''' TestID &amp; "3" for the third item.
    ''' </summary>
    Public Shared sharedtestid As String = "Quasi-Static Tests"

    ''' <summary>
    ''' True when the second channel is measured in the same pass and its values are stored in
    ''' colDualChanResults. RunTest decides this at the start of each run.
    ''' </summary>
    Private CaptureBothChan As Boolean
    ''' <summary>
    ''' Index 0 or 1 of the channel whose values go into the data table. RunTest sets it from
    ''' MRChannel, with NotCurChan as the other index. Any other MRChannel value leaves both as they
    ''' were.
    ''' </summary>
    Private CurChan As Short
    Private NotCurChan As Short
    ''' <summary>
    ''' -1 after an item applied its own nonzero bias, 0 otherwise. A later item with bias 0 uses it
    ''' to decide whether SaveBias must be written back before measuring.
    ''' </summary>
    Private BiasChange As Short
    ''' <summary>
    ''' Read biases of channels 0 and 1 captured at the start of RunTest. Zero-bias items and the
    ''' final cleanup restore them.
    ''' </summary>
    Private SaveBias(1) As Single
    ''' <summary>
    ''' Second-channel values indexed as (iteration, data-table column), so a stored value sits at
    ''' the same column index it will later occupy. RunTest sizes the rows to the largest iteration
    ''' count. Each measurement grows the column dimension with ReDim Preserve, which VB allows only
    ''' on the last dimension.
    ''' </summary>
    Private colDualChanResults(,) As Double

    ''' <summary>
    ''' Numeric values 0 to 5 double as indexes into TestNameByType and are what RestoreParameters
    ''' assigns back.
    ''' </summary>
    Public Enum QSTSimpleTestsEn As Byte
        AmpAtOe
        Ampl
        Resistance
        ReadBias
        AmbTemp
        Resistance16
    End Enum

    ''' <summary>
    ''' Holds the raw +field and -field amplitudes on input. CalcAmplitudeResults overwrites these
    ''' in place with scaled values and fills the derived fields.
    ''' </summary>
    Private Structure qstestAmpVars
        Dim MaxAmp As Double
        Dim MinAmp As Double
        Dim PkPkAmp As Double
        Dim Asym As Double
        Dim DeltaRR As Double
        Dim BiasPointPerc As Double
        Dim HGAGainRes As Double
    End Structure

    ''' <summary>
    ''' One step of the sequence. A bias of 0 means the step keeps the bias already on the channel
    ''' rather than setting its own.
    ''' </summary>
    Public Class QSTTestItem
        ''' <summary>
        ''' Friend backing fields let the constructor and RestoreParameters load values directly,
        ''' bypassing the validation in the property setters.
        ''' </summary>
        Friend mvarBias As Single = 0
        Friend mvarfield As Single = 0
        Friend mvarCycles As Short = 1

        ''' <summary>
        ''' Writes the backing fields directly, so field and bias are not validated here. The
        ''' Integer arguments are widened to Single.
        ''' </summary>
        Public Sub New(tname As String, ttype As QSTSimpleTestsEn, lField As Integer, lBias As Integer, en As Boolean)
            TestName = tname
            testType = ttype
            mvarBias = lBias
            mvarfield = lField
            Enable = en
        End Sub
        Public Sub New()

        End Sub

        Public Property Bias As Single
            Get
                Return mvarBias
            End Get
            Set(value As Single)

                ' Zero is the "keep current bias" marker and is always accepted. Any other value
                ' must pass the DC channel's bias check, otherwise the previous bias stays
                ' unchanged.
                If value <> 0.0 Then
                    If Not ChanMan.DCChannel.ValidateBias(value, "QuasiStaticTests:Bias") Then
                        Return
                    End If
                End If

                mvarBias = value
            End Set
        End Property

        Public Property Field As Single
            Get
                Return mvarfield
            End Get
            Set(value As Single)
                ' Accepts the value only within the hardware's field range; a rejected value
                ' leaves the old field in place.
                If ValidateItemExcep(Of Single)(value, CurHdw.MinField, CurHdw.MaxField, "QuasiStatic Test: Field") Then
                    mvarfield = value
                End If
            End Set
        End Property

        Public Property Iterations As Short
            Get
                Return mvarCycles
            End Get
            Set(value As Short)
                ' The iteration count is the number of result rows this item fills, limited to 1
                ' through 1000.
                If ValidateItemExcep(Of Short)(value, 1, 1000, "QuasiStatic Test: Iterations") Then
                    mvarCycles = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' A zero bias falls back to the channel-1 default read bias before classification. A
        ''' magnitude above 20 reads as "Voltage" and anything else as "Current"; for example, 25
        ''' gives "Voltage" and 5 gives "Current".
        ''' </summary>
        Public ReadOnly Property VorI As String
            Get
                Dim tBias As Single = Bias
                If tBias = 0 Then tBias = SysParams.DefaultReadBiasCh1
                If Math.Abs(tBias) > 20 Then
                    Return "Voltage"
                Else
                    Return "Current"
                End If
            End Get
        End Property

        ''' <summary>
        ''' The default enum value is 0, which is AmpAtOe; Enable defaults to False.
        ''' </summary>
        Public Property testType As New QSTSimpleTestsEn
        Public Property Enable As New Boolean
        Public Property TestName As String = ""
        ''' <summary>
        ''' Each item owns its stress object. RunTest stores its parameters and runs it before the
        ''' measurement, then restores its parameters afterwards.
        ''' </summary>
        Public Property Precond As New clsStress With {.ID = "Preconditioning"}
    End Class
    ''' <summary>
    ''' RunTestInitiate fires after the channel and bias setup. RunTestTerminate fires only when the
    ''' Try block reaches its end without an exception or an abort exit.
    ''' </summary>
    Public Event RunTestInitiate()
    Public Event RunTestTerminate()

    Public TestSequence As New List(Of QSTTestItem)

    ''' <summary>
    ''' Fixed at 1, and assignments are ignored; the per-item Iterations replace cycle counts.
    ''' RunTest still uses this value to size the placeholder result columns.
    ''' </summary>
    Public Overrides Property Cycles As Integer
        Set(value As Integer)

        End Set
        Get
            Return 1
        End Get
    End Property
    ''' <summary>
    ''' Number of samples averaged for each hardware reading, shared by all items. The setter
    ''' enforces 10 to 250, and RunTest lifts any smaller value loaded from the database to 10.
    ''' </summary>
    Private _Average As Short = 10
    Public Property Average As Short
        Get
            Return _Average
        End Get
        Set(value As Short)
            If ValidateItemExcep(Of Short)(value, 10, 250, "QuasiStatic Test: Averages") Then
                _Average = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Appends an item with default type, field, bias and iterations and returns its zero-based
    ''' index. The ByRef arguments are only read.
    ''' </summary>
    Public Function AddTest(ByRef TestName As String, ByRef TestEnable As Boolean) As Short
        TestSequence.Add(New QSTTestItem With {.Enable = TestEnable, .TestName = TestName})
        AddTest = TestSequence.Count - 1

    End Function

    ''' <summary>
    ''' Handles an Ampl item at index i. It sets the item's bias, adjusts offsets and adds seven
    ''' columns. Then, once per iteration, it measures bias and resistance, reads the amplitude at
    ''' zero field, at -Field and at +Field, and derives the results through CalcAmplitudeResults.
    ''' In DualChanMode it skips the hardware and copies the seven values stored by an earlier
    ''' capture pass.
    ''' </summary>
    Private Sub MeasureAmplitudes(ByRef rslt As ResultNet, ByRef i As Short)

        Dim AmpMinus(1) As Double
        Dim ActRes(1) As Double
        Dim ActBias(1) As Double
        Dim CurAV(1) As qstestAmpVars
        Dim FCCh As Short

        Try
            FCCh = CurHdw.FieldChannel
            If Not CaptureBothChan Then
                If CurChan <> 0 Then
                End If
            End If

            ' True when the volatile amplifier gain is negative. The inverted value is passed to
            ' every HReadAmpDual call in this method.
            Dim SenseMode As Boolean = (SysParams.SysVolatileCurrent.AmpGain < 0)
            ' In DualChanMode the hardware is left untouched; the values come from
            ' colDualChanResults further down.
            If Not CurHdw.DualChanMode Then
                CurHdw.SetField(FCCh, 0.0!)

                'Set the Bias Value if it is <> 0 and remember that it was changed
                If TestSequence(i).Bias <> 0.0 Then
                    If CaptureBothChan Then
                        CurHdw.SetBias(0, TestSequence(i).Bias)
                        CurHdw.SetBias(1, TestSequence(i).Bias)
                    Else
                        CurHdw.SetBias(CurChan, TestSequence(i).Bias)
                    End If
                    ' Marks the bias as changed so the next zero-bias item restores SaveBias.
                    BiasChange = -1
                Else
                    'Bias = 0 so just restore old to BiasChange If it was <> 0
                    If BiasChange <> 0 Then
                        If CaptureBothChan Then
                            CurHdw.SetBias(0, SaveBias(0))
                            CurHdw.SetBias(1, SaveBias(1))
                        Else
                            CurHdw.SetBias(CurChan, SaveBias(CurChan))
                        End If
                        BiasChange = 0
                    Else
                        BiasChange = 0

                    End If
                End If
            End If

            ' Passes 2 when both channels are captured, otherwise the current channel index,
            ' matching the MRChannel convention used in MeasureAmplitudeOe.
            CurHdw.AdjustOffsetSmart(IIf(CaptureBothChan, 2, CurChan))


            'Add Result Column
            Dim baseCol As Short = AddResultName(rslt.Data.Columns, TestSequence(i))
            If Not CurHdw.DualChanMode Then
                ' AddResultName returns the last of the seven new columns, so growing the column
                ' dimension to baseCol makes indexes baseCol-6 through baseCol valid.
                ReDim Preserve colDualChanResults(UBound(colDualChanResults), baseCol)
            End If

            ' RunTest added rows for the largest iteration count among enabled items, so row j
            ' always exists.
            For j As Short = 0 To TestSequence(i).Iterations - 1
                ' Cleared before each iteration's readings.
                CurHdw.ADCSaturatedFlag = False
                If Not CurHdw.DualChanMode Then
                    CurHdw.SetField(FCCh, 0.0!)

                    'Measure the Bias on the Cur Channel
                    ActBias(CurChan) = ChanMan.DCChannel.SRC.Measure(CurChan, _Average)
                    'Measure R
                    ActRes(CurChan) = ChanMan.DCChannel.MeasureR(CurChan, _Average)
                    If CaptureBothChan Then
                        ActBias(NotCurChan) = ChanMan.DCChannel.SRC.Measure(NotCurChan, _Average)
                        ActRes(NotCurChan) = ChanMan.DCChannel.MeasureR(NotCurChan, _Average)
                    End If

                    'Measure base amplitude at 0 field 
                    CurHdw.HReadAmpDual(_Average, AmpMinus(0), AmpMinus(1), Not SenseMode)
                    CurHdw.SetField(FCCh, -TestSequence(i).Field)
                    CurHdw.HReadAmpDual(_Average, CurAV(0).MinAmp, CurAV(1).MinAmp, Not SenseMode)
                    CurHdw.SetField(FCCh, TestSequence(i).Field)
                    CurHdw.HReadAmpDual(_Average, CurAV(0).MaxAmp, CurAV(1).MaxAmp, Not SenseMode)

                    ' Each call rewrites CurAV in place. The array is declared outside the loop,
                    ' so HGAGainRes keeps the previous iteration's value when no preamp formula is
                    ' set.
                    CalcAmplitudeResults(CurAV(CurChan), AmpMinus(CurChan), ActRes(CurChan), ActBias(CurChan))
                    If CaptureBothChan Then
                        CalcAmplitudeResults(CurAV(NotCurChan), AmpMinus(NotCurChan), ActRes(NotCurChan), ActBias(NotCurChan))
                        ' Stores the other channel's seven finished values under the same column
                        ' indexes, so a later DualChanMode pass can copy them unchanged.
                        colDualChanResults(j, baseCol - 6) = CurAV(NotCurChan).MaxAmp
                        colDualChanResults(j, baseCol - 5) = CurAV(NotCurChan).MinAmp
                        colDualChanResults(j, baseCol - 4) = CurAV(NotCurChan).PkPkAmp
                        colDualChanResults(j, baseCol - 3) = CurAV(NotCurChan).Asym
                        colDualChanResults(j, baseCol - 2) = CurAV(NotCurChan).DeltaRR
                        colDualChanResults(j, baseCol - 1) = CurAV(NotCurChan).BiasPointPerc
                        colDualChanResults(j, baseCol - 0) = CurAV(NotCurChan).HGAGainRes
                    End If
                Else
                    ' Stored values are already converted, so CalcAmplitudeResults is not run
                    ' again here.
                    CurAV(CurChan).MaxAmp = colDualChanResults(j, baseCol - 6)
                    CurAV(CurChan).MinAmp = colDualChanResults(j, baseCol - 5)
                    CurAV(CurChan).PkPkAmp = colDualChanResults(j, baseCol - 4)
                    CurAV(CurChan).Asym = colDualChanResults(j, baseCol - 3)
                    CurAV(CurChan).DeltaRR = colDualChanResults(j, baseCol - 2)
                    CurAV(CurChan).BiasPointPerc = colDualChanResults(j, baseCol - 1)
                    CurAV(CurChan).HGAGainRes = colDualChanResults(j, baseCol - 0)
                End If

                ' The last column is PkPk times the preamp gain divided by 1000; for example, 500
                ' uV with a gain of 200 gives 100.
                With rslt.Data.Rows(j)
                    .Item(baseCol - 6) = Math.Round(CurAV(CurChan).MaxAmp, 2)
                    .Item(baseCol - 5) = Math.Round(CurAV(CurChan).MinAmp, 2)
                    .Item(baseCol - 4) = Math.Round(CurAV(CurChan).PkPkAmp, 2)
                    .Item(baseCol - 3) = Math.Round(CurAV(CurChan).Asym, 2)
                    .Item(baseCol - 2) = Math.Round(CurAV(CurChan).DeltaRR, 2)
                    .Item(baseCol - 1) = Math.Round(CurAV(CurChan).BiasPointPerc, 2)
                    .Item(baseCol - 0) = Math.Round((CurAV(CurChan).PkPkAmp * CurAV(CurChan).HGAGainRes) / 1000, 2)
                End With
            Next
        Catch e As Exception
            ExceptionHandler("MeasureAmplitudes", e, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Works in place on curAV. The raw readings minus the baseline are multiplied by 1000^2, which
    ''' is 1e6. Example: max 0.0012, min -0.0008, base 0.0001 gives MaxAmp 1100 and MinAmp -900,
    ''' PkPk 2000, Asym 100*(1100-900)/2000 = 10, and BiasPointPerc 1100/2000*100 = 55.
    ''' </summary>
    Private Sub CalcAmplitudeResults(ByRef curAV As qstestAmpVars, ByRef baseAmp As Double, ByRef ActRes As Double, ByRef ActBias As Double)

        'Apply the calibration factor baseamp
        curAV.MaxAmp = (curAV.MaxAmp - baseAmp) * (1000.0# ^ 2)
        curAV.MinAmp = (curAV.MinAmp - baseAmp) * (1000.0# ^ 2)

        Dim mx, mn As Double

        'Compute Min, Max in uV, ComputeASymetry Data
        If (curAV.MinAmp) > curAV.MaxAmp Then
            mn = curAV.MaxAmp
            mx = curAV.MinAmp
        Else
            mx = curAV.MaxAmp
            mn = curAV.MinAmp
        End If
        curAV.PkPkAmp = mx - mn
        ' A zero peak-to-peak would make the Asym and BiasPointPerc divisions fail, so a tiny
        ' positive value stands in.
        If (curAV.PkPkAmp = 0) Then
            curAV.PkPkAmp = 0.0000001
        End If
        curAV.Asym = 100.0# * (Math.Abs(mx) - Math.Abs(mn)) / curAV.PkPkAmp

        '
        'Compute Delta R/R ( = Delta V /R /I)
        curAV.DeltaRR = curAV.PkPkAmp * 0.000001
        ' Parsed as (Not (ActBias = 0)) And (Not (ActRes = 0)). If either value is zero, Delta R/R
        ' is reported as 0 instead of dividing by zero.
        If Not ActBias = 0 And Not ActRes = 0 Then
            curAV.DeltaRR = curAV.DeltaRR / (Math.Abs(ActBias))
            ' In current-sense mode the multiplication and the following division by ActRes
            ' cancel, leaving 100*DeltaV/|ActBias|.
            If CurHdw.CurrentSenseMode Then
                curAV.DeltaRR = curAV.DeltaRR * ActRes
            End If
            curAV.DeltaRR = curAV.DeltaRR / ActRes * 100.0#
        Else
            curAV.DeltaRR = 0
        End If
        curAV.BiasPointPerc = mx / curAV.PkPkAmp * 100

        Dim PALC As String


        ' The preamp gain is computed only when the configuration has a formula. A formula that
        ' throws is logged and gives a gain of 0, so the preamp column becomes 0.
        PALC = TConfig.PreampGainFormula
        If Not IsDBNull(PALC) AndAlso PALC <> "" Then
            Try
                curAV.HGAGainRes = CurHdw. _
                    ExePreampGainFormula2(PALC, ActRes, ActBias)
            Catch e As Exception
                ExceptionHandler("CalcAmplitudeResults ", e, ErrModID)
                curAV.HGAGainRes = 0
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Builds 20 disabled AmpAtOe items named "Test 1" to "Test 20", with field 50, bias 0 and one
    ''' iteration. It then enables the first four as Ampl, Resistance, ReadBias and AmbTemp.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        NR.AmpPkPk_PosAmp = "Positive Amp (uV)"
        NR.AmpPkPk_NegAmp = "Negative Amp (uV)"
        NR.AmpPkPk_PkPk = "Pk-Pk Amp (uV)"
        NR.AmpPkPk_Asym = "Asymmetry (%)"
        NR.AmpPkPk_drr = "Delta R/R (%)"
        NR.AmpPkPk_BPoint = "Bias Point (%)"
        NR.AmpPkPk_PreampPkPk = "Preamp Pk-Pk Amp (mV)"
        ' Declares the channel interface that this test needs from the channel manager.
        RequiredChannelInterface = New String() {"iResChannel"}
        TestSequence.Clear()

        Try

            For i As Short = 0 To 19
                Dim tTSI As New QSTTestItem("Test " & CStr(i + 1), QSTSimpleTestsEn.AmpAtOe, 50, 0, False)
                TestSequence.Add(tTSI)
            Next i

            Try
                With TestSequence(0)
                    .testType = QSTSimpleTestsEn.Ampl
                    .Enable = True
                End With
                With TestSequence(1)
                    .testType = QSTSimpleTestsEn.Resistance
                    .Enable = True
                End With
                With TestSequence(2)
                    .testType = QSTSimpleTestsEn.ReadBias
                    .Enable = True
                End With
                With TestSequence(3)
                    .testType = QSTSimpleTestsEn.AmbTemp
                    .Enable = True
                End With
                ' Math.Min(0, max) gives 0 unless the maximum bias is negative. A zero bias skips
                ' validation and means "keep the current bias".
                TestSequence(1).Bias = Math.Min(0, SysParams.MaximumBiasCurrent)
                ' Goes through the validating setter, so on hardware whose range excludes 300 the
                ' field stays at 50.
                TestSequence(0).Field = 300

            Catch ex As Exception

            End Try
        Catch e As Exception
            ExceptionHandler("New", e, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the column names into a throwaway table so that AddResultName's naming is reused,
    ''' then copies them into colResultNames. An Ampl item contributes seven names and every other
    ''' type contributes one.
    ''' </summary>
    Public Sub RegisterResults()
        Dim ResultTable As New DataTable
        Dim j As Short
        Dim i As Short

        colResultNames.Clear()
        For j = 0 To TestSequence.Count - 1
            If TestSequence(j).Enable Then
                AddResultName(ResultTable.Columns, TestSequence(j))
            End If
        Next j
        For i = 0 To ResultTable.Columns.Count - 1
            colResultNames.Add(New ResultName(ResultTable.Columns(i).ColumnName))
        Next i
    End Sub

    ''' <summary>
    ''' Handles an AmpAtOe item in one column. It reads a zero-field baseline scaled by 1e6, sets
    ''' the item's field, and generates a level sequence of Iterations pulses. It captures the
    ''' waveform into outFieldBuf, extracts one value per pulse, and stores each value minus the
    ''' baseline. In DualChanMode it copies stored values instead.
    ''' </summary>
    Private Sub MeasureAmplitudeOe(ByRef rslt As quasi97.ResultNet, _
            ByRef ParamRow As Short)
        Dim AmpBase(1) As Double
        Dim BimNewUse() As Double
        Dim cycle As Short
        Dim outFieldBuf(,,) As Single
        Dim msg As Short
        Dim useLockInMeasurementMode As Boolean

        Try
            If Not CaptureBothChan Then
                If CurChan <> 0 Then
                End If
            End If

            Dim SenseMode As Boolean = (SysParams.SysVolatileCurrent.AmpGain < 0)
            ' Only one column is added, so i is both the data-table column and the
            ' colDualChanResults column.
            Dim i As Short = AddResultName(rslt.Data.Columns, TestSequence(ParamRow))

            If Not CurHdw.DualChanMode Then
                ReDim Preserve colDualChanResults(UBound(colDualChanResults), i)
                'Seto field and read base amplitude
                CurHdw.SetField(CurHdw.FieldChannel, 0.0!)
                'Set the Bias Value if it is <> 0 and remember that it was changed
                If TestSequence(ParamRow).Bias <> 0.0! Then
                    If CaptureBothChan Then
                        CurHdw.SetBias(0, TestSequence(ParamRow).Bias)
                        CurHdw.SetBias(1, TestSequence(ParamRow).Bias)
                    Else
                        CurHdw.SetBias(CurChan, TestSequence(ParamRow).Bias)
                    End If
                    BiasChange = -1
                Else
                    'Bias = 0 so just restore old to BiasChange If it was <> 0
                    If BiasChange <> 0 Then
                        If CaptureBothChan Then
                            CurHdw.SetBias(0, SaveBias(0))
                            CurHdw.SetBias(1, SaveBias(1))
                        Else
                            CurHdw.SetBias(CurChan, SaveBias(CurChan))
                        End If
                        BiasChange = 0
                    Else
                        BiasChange = 0

                    End If
                End If

                ' Offsets are adjusted after the bias is set, so the baseline below reflects the
                ' new bias.
                If CaptureBothChan Then
                    CurHdw.AdjustOffsetSmart(2)
                Else
                    CurHdw.AdjustOffsetSmart(CurChan)
                End If

                CurHdw.ADCSaturatedFlag = False
                CurHdw.HReadAmpDual(_Average, AmpBase(0), AmpBase(1), _
                    Not SenseMode)
                AmpBase(0) = AmpBase(0) * (1000 ^ 2)
                AmpBase(1) = AmpBase(1) * (1000 ^ 2)

                ' BimNewUse holds Iterations+1 elements, indexes 0 to Iterations, one for each
                ' extracted pulse.
                ReDim BimNewUse(TestSequence(ParamRow).Iterations)
                CurHdw.SetField(CurHdw.FieldChannel, _
                    TestSequence(ParamRow).Field)
                ' Selects both channels for the capture; the MRChannel value is set back to
                ' CurChan after the field is zeroed.
                If CaptureBothChan Then CurHdw.MRChannel = 2
                ' Dimensions (1, Iterations, 1), which is passed to the capture, scaling and
                ' extraction calls.
                ReDim outFieldBuf(1, TestSequence(ParamRow).Iterations, 1)
                CurHdw.GenerateLevel(FieldBuf, _
                                    TestSequence(ParamRow).Iterations, _
                                    TestSequence(ParamRow).Field, _
                                    TConfig.GetFieldPolarity(Quasi.CurrentHead))
                If Not useLockInMeasurementMode Then
                    If Not CurHdw.DualChanMode Then
                        CurHdw.TCSplitSelectInput(Not SenseMode)
                        ' The pattern generator counters are reset immediately before the waveform
                        ' capture.
                        PatGen.SampleCounter = 0
                        PatGen.DelayCounterNew = 1
                        CurHdw.TCSplitCaptureWaveform(outFieldBuf, 2, 1)
                        CurHdw.TCSplitScaleWaveform2(outFieldBuf, 1, Not SenseMode)
                    End If
                    CurHdw.ExtractPulseByChannel(BimNewUse, 1, outFieldBuf, CurChan)

                End If

                ' Returns the field to zero once the pulse values are extracted.
                CurHdw.SetField(0, 0)

                If CaptureBothChan Then CurHdw.MRChannel = CurChan

                For cycle = 0 To TestSequence(ParamRow).Iterations - 1
                    ' Each pulse value minus the current channel's baseline, rounded to 8
                    ' decimals, goes into row cycle.
                    rslt.Data.Rows(cycle)(i) = Math.Round(BimNewUse(cycle) - AmpBase(CurChan), 8)
                Next cycle

                If CaptureBothChan Then
                    ' Reuses the same captured buffer to extract the other channel's pulses and
                    ' stores them, less that channel's own baseline.
                    CurHdw.ExtractPulseByChannel(BimNewUse, 1, outFieldBuf, NotCurChan)
                    For msg = 0 To TestSequence(ParamRow).Iterations - 1
                        colDualChanResults(msg, i) = Math.Round(BimNewUse(msg) - AmpBase(NotCurChan), 8)
                    Next msg
                End If
            Else
                For cycle = 0 To TestSequence(ParamRow).Iterations - 1
                    rslt.Data.Rows(cycle)(i) = colDualChanResults(cycle, i)
                Next cycle
            End If

        Catch e As Exception
            ExceptionHandler("MeasureAmpOe ", e, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when the tester configuration is the BarG3 object. A biasmode of 0 or more is
    ''' applied directly. Otherwise the smallest aux range whose maximum exceeds |BiasVal| is
    ''' chosen, in the order 2 mA, 5 mA, 50 mA, with 20 mA as the fallback. The mode is written only
    ''' when it differs from the current one.
    ''' </summary>
    Private Sub SelectBiasRange(BiasVal As Single, Optional biasmode As Short = -1)
        If TConfig Is BarG3 Then
            If biasmode >= 0 Then
                BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) = biasmode
            Else
                ' Magnitudes above 20 are the same threshold VorI treats as a voltage, and are
                ' ranged as the maximum bias current instead.
                If Math.Abs(BiasVal) > 20 Then BiasVal = SysParams.MaximumBiasCurrent

                If Math.Abs(BiasVal) < BarG3.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.elg0, cls2xBarG3.EAuxMode.mode2ma) Then
                    If BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) <> cls2xBarG3.EAuxMode.mode2ma Then
                        BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) = cls2xBarG3.EAuxMode.mode2ma
                    End If
                ElseIf Math.Abs(BiasVal) < BarG3.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.elg0, cls2xBarG3.EAuxMode.mode5ma) Then
                    If BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) <> cls2xBarG3.EAuxMode.mode5ma Then
                        BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) = cls2xBarG3.EAuxMode.mode5ma
                    End If
                ElseIf Math.Abs(BiasVal) < BarG3.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.elg0, cls2xBarG3.EAuxMode.mode50ma) Then
                    If BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) <> cls2xBarG3.EAuxMode.mode50ma Then
                        BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) = cls2xBarG3.EAuxMode.mode50ma
                    End If
                Else
                    If BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) <> cls2xBarG3.EAuxMode.mode20ma Then
                        BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) = cls2xBarG3.EAuxMode.mode20ma
                    End If
                End If
            End If
        End If
    End Sub


    'BASE CLASS

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        ' Returns every Setup number in the QuasiStatic table of the given Access file. It returns
        ' an empty list for an empty path, and returns what was read so far if an error occurs.
        Dim DB As New OleDb.OleDbConnection
        Dim o As New OleDb.OleDbConnectionStringBuilder
        Dim Cmd As New OleDb.OleDbCommand
        Dim CurRecords As New List(Of Short)

        If NewDBase = "" Then Return CurRecords

        Try
            'Open Database And Get Magnetometer Config Key.
            o.Provider = "Microsoft.ACE.OLEDB.12.0"
            o.DataSource = NewDBase
            DB.ConnectionString = o.ConnectionString
            DB.Open()
            Dim cmd2 As New OleDb.OleDbCommand("SELECT * FROM QuasiStatic", DB)
            Dim rdr As OleDb.OleDbDataReader = cmd2.ExecuteReader()
            While rdr.Read()
                ' The Setup column value is converted to Short when added.
                CurRecords.Add(rdr("Setup"))
            End While


        Catch e As Exception
            ExceptionHandler("CheckRecords ", e, ErrModID)
        Finally
            ' Closes the connection on success and on failure.
            If Not DB.State = ConnectionState.Closed Then DB.Close()
        End Try
        Return CurRecords
    End Function

    Public Overrides Sub ClearResults(Optional doRefreshPlot As Boolean = False)
        ' Removes every stored run and notifies listeners, optionally asking them to refresh the
        ' plot.
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph As Short
        Get
            Return eTestGraph.tgNONE
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle As Boolean
        Get
            ' Results are stored one row per iteration, which is why RunTest adds rows up to the
            ' largest iteration count.
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector As UInt32
        Get
            Return 69
        End Get
    End Property

    ''' <summary>
    ''' Deletes this setup's row and each item's stored preconditioning. It then drops DbPtr, so
    ''' store and restore do nothing until SetDBase is called again.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        If Not DbPtr Is Nothing Then
            Dim i As Short
            Try
                DbPtr.Open()
                ' The setup number is concatenated into the SQL text.
                Dim cmd2 As New OleDb.OleDbCommand("DELETE * FROM QuasiStatic WHERE Setup=" & Setup, DbPtr)
                cmd2.ExecuteNonQuery()
                For i = 0 To TestSequence.Count - 1
                    With TestSequence(i)
                        .Precond.DeleteStressFromDB()
                    End With
                Next i
            Catch e As Exception
                ExceptionHandler("removeRecord ", e, ErrModID)
            Finally
                If Not DbPtr.State = ConnectionState.Closed Then DbPtr.Close()
                DbPtr = Nothing
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Loads the averages and, for the first 20 items, type, field, bias, iterations and enable
    ''' state from this setup's row. Database column names are built from the item's current name,
    ''' for example "Test 1 Oe", so item names must match the columns. colResultNames is cleared
    ''' even without a database and is rebuilt whenever the query succeeds, including when no row
    ''' exists.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        colResultNames.Clear()
        If Not DbPtr Is Nothing Then

            Try
                Dim Cmd As New OleDb.OleDbCommand("SELECT * FROM QuasiStatic WHERE Setup=" & Setup, DbPtr)
                DbPtr.Open()
                Dim rdr As OleDb.OleDbDataReader = Cmd.ExecuteReader()
                If rdr.Read() Then
                    ' Assigned to the backing field, so the 10 to 250 check is skipped; RunTest
                    ' raises values below 10 at run time.
                    _Average = rdr("Averages")
                    For i As Short = 0 To 19
                        With TestSequence(i)
                            Dim nameLabel = TestSequence(i).TestName & " "
                            Dim typeStr As String = rdr(nameLabel & "Name")

                            ' A stored name not found in TestNameByType leaves the item's previous
                            ' type.
                            For k As Integer = 0 To UBound(TestNameByType)
                                If TestNameByType(k) = typeStr Then
                                    .testType = k
                                    Exit For
                                End If
                            Next
                            ' Backing fields are written directly, so stored values bypass range
                            ' and bias validation.
                            .mvarfield = rdr(nameLabel & "Oe")
                            .mvarBias = rdr(nameLabel & "Bias")
                            .mvarCycles = rdr(nameLabel & "Iter")
                            .Enable = rdr(nameLabel & "Enabled")
                            ' The owner ID is TestID plus the one-based item index, the same key
                            ' that StoreParameters and SetDBase use.
                            .Precond.RestoreParameters(TestID & CStr(1 + i), Setup)
                        End With
                    Next i

                End If
                RegisterResults()
            Catch e As Exception
                ExceptionHandler("RestoreParameters ", e, ErrModID)
            Finally
                If Not DbPtr.State = ConnectionState.Closed Then DbPtr.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Adds columns named "&lt;item name&gt; &lt;label&gt; &lt;field&gt; &lt;bias&gt;", for example
    ''' "Test 2 Resistance 50 0". It returns the index of the last column added, which is the
    ''' seventh for Ampl. DataColumnCollection rejects duplicate names, so two enabled items with
    ''' the same name, type, field and bias would throw.
    ''' </summary>
    Private Function AddResultName(ByRef Col As DataColumnCollection, qti As QSTTestItem) As Short
        If qti.testType = QSTSimpleTestsEn.Ampl Then
            Col.Add(qti.TestName & " " & NR.AmpPkPk_PosAmp & " " & qti.Field & " " & qti.Bias)
            Col.Add(qti.TestName & " " & NR.AmpPkPk_NegAmp & " " & qti.Field & " " & qti.Bias)
            Col.Add(qti.TestName & " " & NR.AmpPkPk_PkPk & " " & qti.Field & " " & qti.Bias)
            Col.Add(qti.TestName & " " & NR.AmpPkPk_Asym & " " & qti.Field & " " & qti.Bias)
            Col.Add(qti.TestName & " " & NR.AmpPkPk_drr & " " & qti.Field & " " & qti.Bias)
            Col.Add(qti.TestName & " " & NR.AmpPkPk_BPoint & " " & qti.Field & " " & qti.Bias)
            Col.Add(qti.TestName & " " & NR.AmpPkPk_PreampPkPk & " " & qti.Field & " " & qti.Bias)
        Else
            Col.Add(qti.TestName & " " & TestNameByType(qti.testType) & " " & qti.Field & " " & qti.Bias)
        End If

        Return Col.Count - 1
    End Function

    ''' <summary>
    ''' Prepares channels and biases, records parameters, cycles the field through its extremes,
    ''' adds result rows, and then runs each enabled item between its stress run and stress restore.
    ''' After that it builds the statistics rows, grades, and publishes. The cleanup after the Try
    ''' block runs even after an exception or abort.
    ''' </summary>
    Public Overrides Sub RunTest()
        Dim cycle As Short
        Dim c As Short
        Dim i As Short
        Dim j As Short
        Dim highfield As Single
        Dim lowfield As Single
        Dim lastExtremeField As Single
        Dim bottomreturnField As Single
        Dim UseDualChMode As Boolean
        Dim FCCh As Short
        Dim DCVal(1) As Single
        Dim TestSw As New CStopWatchMM
        Dim ccCount As Short
        Dim ccf As Short
        Dim numCurves As Short
        Dim ResultCol As ResultNet
        Dim lastcolumn As Short = -1
        Dim CurStress As clsStress
        Try
            ' With no current head, the test returns before any hardware state is touched.
            If Quasi.CurrentHead = -1 Then Exit Sub

            TestSw.Reset()
            Select Case CurHdw.MRChannel
                Case 0
                    CurChan = 0
                    NotCurChan = 1
                Case 1
                    CurChan = 1
                    NotCurChan = 0
            End Select

            Dim TCfg As eTConfig = CType(CurHdw.TesterConfig, eTConfig)
            FCCh = CurHdw.FieldChannel
            UseDualChMode = CurHdw.DualChanMode
            ' Different field polarities on the two heads turn off dual-channel mode for this run;
            ' the original setting is restored at the end.
            If TConfig.GetFieldPolarity(Quasi.HeadByChannel(CurChan)) <> _
                    TConfig.GetFieldPolarity(Quasi.HeadByChannel(NotCurChan)) Then
                CurHdw.DualChanMode = False

            End If
            ' Both channels are captured only when requested, when not in DualChanMode, when the
            ' tooling supports dual channels, and when the current channel is 0.
            CaptureBothChan = Quasi.CaptureBothChannels
            If CurHdw.DualChanMode Then CaptureBothChan = False
            If Not TConfig.Feat.DualChannelTooling Then CaptureBothChan = False
            If CurChan = 1 Then CaptureBothChan = False

            Dim tchan As Short = IIf(CaptureBothChan, 2, CurChan)
            If _Average < 10 Then _Average = 10

            BiasChange = 0
            ' The biases are saved before any item changes them, so zero-bias items and the final
            ' cleanup can return to them.
            SaveBias(0) = CurHdw.GetReadBias(0)
            SaveBias(1) = CurHdw.GetReadBias(1)

            If OptParams.AutoClearResults Then ClearResults()

            ' Sensors are disabled for the run and re-enabled after the cleanup.
            CurHdw.SensorsEnabled = False

            RaiseEvent RunTestInitiate()

            ' The field is returned to this default after the run.
            bottomreturnField = SysParams.DefaultField
            NormParams.InitTest2(TestID, Setup)
            gModMain.PreHeatTimerJoin()
            ResultCol = New ResultNet
            ResultCol.Data.Columns.Clear()
            ccf = 0
            ' highfield and lowfield start at 0, so they end up at or above and at or below zero.
            ' lastExtremeField keeps whichever new extreme appeared last in sequence order. ccf
            ' counts enabled items for the progress fraction. Preconditioning parameters are
            ' recorded for every item, enabled or not.
            For i = 0 To TestSequence.Count - 1
                If TestSequence(i).Enable Then
                    ResultCol.AddParameter(TestSequence(i).TestName, TestNameByType(TestSequence(i).testType) & Str(TestSequence(i).Field) & Str(TestSequence(i).Bias) & Str(TestSequence(i).Iterations))
                    If TestSequence(i).Field > highfield Then
                        highfield = TestSequence(i).Field
                        lastExtremeField = highfield
                    End If

                    If TestSequence(i).Field < lowfield Then
                        lowfield = TestSequence(i).Field
                        lastExtremeField = lowfield
                    End If

                    ccf += 1
                End If
                ResultCol.AddStressParameters(TestSequence(i).Precond, TestSequence(i).Precond.ID)
            Next
            'Perform Slope Magnitude Loop So that Indeterminate Magnetization Step is
            'performed In an opposite state of accumulated effects

            If Not CurHdw.DualChanMode Then


                ' The field ends its excursion at the extreme found last. Fields 300 then -200
                ' give lastExtremeField -200, so the order is 300, -200, 0. Only positive fields,
                ' for example 300, give 0, 300, 0.
                If lowfield <> 0 Or highfield <> 0 Then
                    If lowfield <> lastExtremeField Then
                        CurHdw.SetField(FCCh, lowfield)
                        CurHdw.SetField(FCCh, highfield)
                    Else
                        CurHdw.SetField(FCCh, highfield)
                        CurHdw.SetField(FCCh, lowfield)
                    End If
                    CurHdw.SetField(FCCh, 0)
                End If
            End If
            ccCount = 0
            numCurves = 0
            ' Rows are added for the largest iteration count, so shorter items leave trailing
            ' cells null. CalcStatsQST stops at those null cells.
            For Each tsi As QSTTestItem In TestSequence
                If tsi.Enable Then
                    If tsi.Iterations > numCurves Then
                        numCurves = tsi.Iterations
                    End If
                End If
            Next
            For j = 0 To numCurves - 1
                ResultCol.Data.Rows.Add()
            Next

            ' Starts with one column; each measurement grows it with ReDim Preserve.
            If Not CurHdw.DualChanMode Then ReDim colDualChanResults(numCurves - 1, 0)
            For j = 0 To TestSequence.Count - 1

                ' An abort leaves the Try block, skipping the result commit and events but not the
                ' hardware cleanup that follows.
                If AbortTest Then Exit Try
                If TestSequence(j).Enable Then
                    ccCount += 1
                    CurStress = TestSequence(j).Precond
                    With CurStress
                        .EnableDualChannel = CaptureBothChan
                        ' The stress parameters are stored before the stress runs, and are
                        ' restored after the measurement.
                        .RunStress2(clsStress.StressMode.strStoreParams)
                        .RunStress2(clsStress.StressMode.strRunStress)
                    End With


                    c += 1
                    Select Case TestSequence(j).testType
                        Case QSTSimpleTestsEn.Ampl
                            MeasureAmplitudes(ResultCol, j)
                        Case QSTSimpleTestsEn.Resistance, _
                            QSTSimpleTestsEn.Resistance16
                            lastcolumn = AddResultName(ResultCol.Data.Columns, TestSequence(j))
                            If Not CurHdw.DualChanMode Then
                                ReDim Preserve colDualChanResults(UBound(colDualChanResults), lastcolumn)
                                Dim useDualChannelLoop As Boolean = False
                                Dim SampVal As Single
                                Dim oldshieldState As Short
                                ' For Resistance16 the recorded value is 0 unless the tester is
                                ' BarG3. On BarG3 the current aux bias mode is saved and the RD
                                ' pin is selected for the measurement.
                                If TestSequence(j).testType = QSTSimpleTestsEn.Resistance16 Then
                                    useDualChannelLoop = True
                                    If TConfig Is BarG3 Then
                                        useDualChannelLoop = False
                                        oldshieldState = BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0)
                                        BarG3(cls2xBarG3.eDACCHAN.elg0) = cls2xBarG3.eELGPins.RD
                                    End If
                                End If
                                'Set the Bias Value if it is <> 0 and remember that it was changed
                                If TestSequence(j).Bias <> 0.0 Then
                                    If TestSequence(j).testType = QSTSimpleTestsEn.Resistance16 Then
                                        ' For Resistance16 the bias range follows the configured
                                        ' shield bias mode before the bias is applied.
                                        SelectBiasRange(TestSequence(j).Bias, SysParams.ShieldBiasMode)
                                    End If
                                    If CaptureBothChan Then
                                        CurHdw.SetBias(0, TestSequence(j).Bias)
                                        CurHdw.SetBias(1, TestSequence(j).Bias)
                                    Else
                                        CurHdw.SetBias(CurChan, TestSequence(j).Bias)
                                    End If
                                    BiasChange = -1
                                Else
                                    'Bias = 0 so just restore old to BiasChange If it was <> 0
                                    If BiasChange <> 0 Then
                                        If TestSequence(j).testType = QSTSimpleTestsEn.Resistance16 Then
                                            SelectBiasRange(0, oldshieldState)
                                        End If
                                        If CaptureBothChan Then
                                            CurHdw.SetBias(0, SaveBias(0))
                                            CurHdw.SetBias(1, SaveBias(1))
                                        Else
                                            CurHdw.SetBias(CurChan, SaveBias(CurChan))
                                        End If
                                        BiasChange = 0
                                    Else
                                        BiasChange = 0
                                    End If
                                End If
                                'Set Field To Default Value
                                CurHdw.SetField(FCCh, TestSequence(j).Field)
                                'Measure Bias

                                DCVal(CurChan) = ChanMan.DCChannel.SRC.Measure(CurChan, _Average)
                                DCVal(NotCurChan) = ChanMan.DCChannel.SRC.Measure(NotCurChan, _Average)


                                'Measure R
                                For cycle = 0 To TestSequence(j).Iterations - 1
                                    If CaptureBothChan Then
                                        SampVal = ChanMan.DCChannel.MeasureR(CurChan, _Average, DCVal(CurChan))
                                        ResultCol.Data.Rows(cycle)(lastcolumn) = IIf(Not useDualChannelLoop, SampVal, 0)
                                        SampVal = ChanMan.DCChannel.MeasureR(NotCurChan, _Average, DCVal(NotCurChan))
                                        colDualChanResults(cycle, lastcolumn) = SampVal
                                    Else
                                        SampVal = ChanMan.DCChannel.MeasureR(CurChan, _Average, DCVal(CurChan))
                                        ResultCol.Data.Rows(cycle)(lastcolumn) = IIf(Not useDualChannelLoop, SampVal, 0)
                                    End If
                                Next cycle
                                ' On BarG3 the pin and aux mode are put back after a Resistance16
                                ' measurement.
                                If TestSequence(j).testType = QSTSimpleTestsEn.Resistance16 _
                                        And TConfig Is BarG3 Then
                                    BarG3(cls2xBarG3.eDACCHAN.elg0) = SysParams.ShieldDefault
                                    SelectBiasRange(0, oldshieldState)
                                End If
                            Else
                                ' In DualChanMode a Resistance16 item on a tester other than BarG3
                                ' records empty strings instead of stored values.
                                Dim FilterNotAvailabe As Boolean = _
                                    ((TestSequence(j).testType = QSTSimpleTestsEn.Resistance16) _
                                        And Not TConfig Is BarG3)
                                For cycle = 0 To TestSequence(j).Iterations - 1
                                    ResultCol.Data.Rows(cycle)(lastcolumn) = IIf(Not FilterNotAvailabe, colDualChanResults(cycle, lastcolumn), "")
                                Next cycle
                            End If
                        Case QSTSimpleTestsEn.ReadBias
                            lastcolumn = AddResultName(ResultCol.Data.Columns, TestSequence(j))
                            If Not CurHdw.DualChanMode Then
                                ReDim Preserve colDualChanResults(UBound(colDualChanResults), lastcolumn)
                                Dim SampVal As Single
                                'Set the Bias Value if it is <> 0 and remember that it was changed
                                If TestSequence(j).Bias <> 0.0! Then
                                    If CaptureBothChan Then
                                        CurHdw.SetBias(0, TestSequence(j).Bias)
                                        CurHdw.SetBias(1, TestSequence(j).Bias)
                                    Else
                                        CurHdw.SetBias(CurChan, TestSequence(j).Bias)
                                    End If
                                    BiasChange = -1
                                Else
                                    'Bias = 0 so just restore old to BiasChange If it was <> 0
                                    If BiasChange <> 0 Then
                                        If CaptureBothChan Then
                                            CurHdw.SetBias(0, SaveBias(0))
                                            CurHdw.SetBias(1, SaveBias(1))
                                        Else
                                            CurHdw.SetBias(CurChan, SaveBias(CurChan))
                                        End If
                                        BiasChange = 0
                                    Else
                                        BiasChange = 0
                                    End If
                                End If
                                'Set Field To Default Value
                                CurHdw.SetField(FCCh, TestSequence(j).Field)

                                'Measure and Log Bias
                                For cycle = 0 To TestSequence(j).Iterations - 1
                                    If CaptureBothChan Then
                                        ' The bias reading is multiplied by 1000 before it is
                                        ' logged.
                                        SampVal = ChanMan.DCChannel.SRC.Measure(CurChan, _Average) * 1000.0!
                                        ResultCol.Data.Rows(cycle)(lastcolumn) = SampVal
                                        If CaptureBothChan Then colDualChanResults(cycle, lastcolumn) = ChanMan.DCChannel.SRC.Measure(NotCurChan, _Average) * 1000.0!
                                    Else
                                        SampVal = ChanMan.DCChannel.SRC.Measure(CurChan, _Average) * 1000.0!
                                        ResultCol.Data.Rows(cycle)(lastcolumn) = SampVal
                                    End If
                                Next cycle
                            Else
                                For cycle = 0 To TestSequence(j).Iterations - 1
                                    ResultCol.Data.Rows(cycle)(lastcolumn) = colDualChanResults(cycle, lastcolumn)
                                Next cycle
                            End If

                        Case QSTSimpleTestsEn.AmbTemp
                            lastcolumn = AddResultName(ResultCol.Data.Columns, TestSequence(j))
                            If Not CurHdw.DualChanMode Then
                                ReDim Preserve colDualChanResults(UBound(colDualChanResults), lastcolumn)
                                Dim SampVal As Single
                                'Set the Bias Value if it is <> 0 And remember that it was changed
                                If TestSequence(j).Bias <> 0.0! Then
                                    If CaptureBothChan Then
                                        CurHdw.SetBias(0, TestSequence(j).Bias)
                                        CurHdw.SetBias(1, TestSequence(j).Bias)
                                    Else
                                        CurHdw.SetBias(CurChan, TestSequence(j).Bias)
                                    End If
                                    BiasChange = -1
                                Else
                                    'Bias = 0 so just restore old to BiasChange If it was <> 0
                                    If BiasChange <> 0 Then
                                        If CaptureBothChan Then
                                            CurHdw.SetBias(0, SaveBias(0))
                                            CurHdw.SetBias(1, SaveBias(1))
                                        Else
                                            CurHdw.SetBias(CurChan, SaveBias(CurChan))
                                        End If
                                        BiasChange = 0
                                    Else
                                        BiasChange = 0
                                    End If
                                End If

                                'Set Field To Default Value
                                CurHdw.SetField(FCCh, TestSequence(j).Field)

                                'Measure and Log Temperature
                                For cycle = 0 To TestSequence(j).Iterations - 1
                                    ' The abort check sits inside the temperature loop, so the run
                                    ' can stop between readings.
                                    If AbortTest Then Exit Try
                                    If CaptureBothChan Then
                                        ' When both channels are captured, the temperature is read
                                        ' twice and the second reading is stored as the other
                                        ' channel's value.
                                        SampVal = CurHdw.HReadAmbTemp(_Average)
                                        ResultCol.Data.Rows(cycle)(lastcolumn) = SampVal
                                        colDualChanResults(cycle, lastcolumn) = CurHdw.HReadAmbTemp(_Average)
                                    Else
                                        SampVal = CurHdw.HReadAmbTemp(_Average)
                                        ResultCol.Data.Rows(cycle)(lastcolumn) = SampVal
                                    End If
                                Next cycle
                            Else
                                For cycle = 0 To TestSequence(j).Iterations - 1
                                    ResultCol.Data.Rows(cycle)(lastcolumn) = colDualChanResults(cycle, lastcolumn)
                                Next cycle
                            End If
                        Case QSTSimpleTestsEn.AmpAtOe
                            MeasureAmplitudeOe(ResultCol, j)
                    End Select

                    ' Puts back the parameters that the strStoreParams call stored before the
                    ' stress.
                    CurStress.RunStress2(clsStress.StressMode.strrestoreparams)
                End If
                ' Progress is the fraction of enabled items done so far.
                gStatus(Me) = ccCount / ccf
            Next j
            'commit result row after all rows completed
            colResults.Insert(0, ResultCol)
            'Add unneeded result column placeholders
            For c = ResultCol.Results.Columns.Count() To 7 + Cycles
                ResultCol.Results.Columns.Add("C" & CStr(c - 7))
            Next c
            'Add all result rows/columns with correct parameter (name) labels
            For c = 0 To ResultCol.Data.Columns.Count() - 1
                ResultCol.Results.Rows.Add(ResultCol.Data.Columns(c).ColumnName)
            Next c
            CalcStatsQST(ResultCol)

            GradeParams.GradeTestNet2(Me, 0)
            ResultCol.AddInfo2(Me, TestSw.ElapsedMilliseconds / 1000, Quasi.CurInfo)

            ' An aborted run is graded and stored but raises no events and is not logged.
            If Not AbortTest Then
                RaiseNewInfoAvailable()
                RaiseNewResultsAvailable(New Integer() {0})
                If Not Quasi.ProductionMode Then
                    Quasi.LogResults2(Me, 0, 1, 1, True)
                End If
            End If
            RaiseEvent RunTestTerminate()


        Catch e As Exception
            ExceptionHandler("RunTest", e, ErrModID)
        End Try
        ' Runs after success, abort or exception. It returns the field to the default, restores
        ' both saved biases and readjusts offsets on both channels.
        If Not CurHdw.DualChanMode Then
            CurHdw.SetField(FCCh, bottomreturnField)
            CurHdw.SetBias(0, SaveBias(0))
            CurHdw.SetBias(1, SaveBias(1))
            CurHdw.AdjustOffsetSmart(2)
        End If
        CurHdw.SensorsEnabled = True

        CurHdw.DualChanMode = UseDualChMode

    End Sub

    ''' <summary>
    ''' For each Results row i it scans Data column i down to the first null. Column 1 holds the
    ''' mean (also copied to 8), 2 the max, 3 the min, 4 the range, 5 the standard deviation, 6
    ''' std/mean and 7 range/mean. Example: values 2 and 4 give mean 3.00, max 4, min 2, range 2,
    ''' and range/mean 0.66667.
    ''' </summary>
    Private Sub CalcStatsQST(ByVal rslt As ResultNet)
        ' A scale of 1 and offsets of 0 leave the values unchanged in every sum.
        Dim MinMax As Double = 1
        Dim Offset1 As Double = 0
        Dim Offset2 As Double = 0
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        Try
            With rslt
                Dim SumSq As Double
                For i = 0 To .Results.Rows.Count - 1
                    ' Sentinels far outside any expected value, so the first real value replaces
                    ' both the min and the max.
                    .Results.Rows(i)(3) = 10000000
                    .Results.Rows(i)(2) = -10000000
                    j = 0
                    .Results.Rows(i)(1) = 0
                    .Results.Rows(i)(5) = 0
                    SumSq = 0
                    For k = 0 To .Data.Rows.Count - 1
                        If IsDBNull(.Data.Rows(k)(i)) Then
                            Exit For
                        End If
                        .Results.Rows(i)(1) = myCDbl(.Results.Rows(i)(1)) _
                            + (myCDbl(.Data.Rows(k)(i)) * MinMax + Offset1)
                        .Results.Rows(i)(3) = Math.Min(myCDbl(.Results.Rows(i)(3)), _
                            myCDbl(.Data.Rows(k)(i)) * MinMax + Offset1)
                        .Results.Rows(i)(2) = Math.Max(myCDbl(.Results.Rows(i)(2)), _
                            myCDbl(.Data.Rows(k)(i)) * MinMax + Offset1)
                        ' Column 5 accumulates the sum of squares until the standard deviation
                        ' replaces it; despite its name, SumSq accumulates the plain sum. For 2
                        ' and 4 these are 20 and 6, and StdDev receives 20, 6 and 2.
                        .Results.Rows(i)(5) = myCDbl(.Results.Rows(i)(5)) _
                            + (myCDbl(.Data.Rows(k)(i)) * MinMax + Offset1) ^ 2
                        SumSq += myCDbl(.Data.Rows(k)(i)) * _
                            MinMax + Offset1
                        j = j + 1
                    Next k
                    If j Then
                        ' FormatNumber returns text, so later steps convert back with CSng. The
                        ' ratios therefore use the mean already rounded to 2 decimals.
                        .Results.Rows(i)(1) = FormatNumber(CSng(.Results.Rows(i)(1)) / j, _
                            2, TriState.True, TriState.False, TriState.False)
                        .Results.Rows(i)(8) = .Results.Rows(i)(1)
                        .Results.Rows(i)(4) = FormatNumber(CSng(.Results.Rows(i)(2)) - _
                            CSng(.Results.Rows(i)(3)), 5, TriState.True, TriState.False, _
                            TriState.False)
                        .Results.Rows(i)(5) = FormatNumber(StdDev(CSng(.Results.Rows(i)(5)), _
                            SumSq, j), 5, TriState.True, TriState.False, TriState.False)
                        .Results.Rows(i)(3) = FormatNumber(.Results.Rows(i)(3), 2, _
                            TriState.True, TriState.False, TriState.False)
                        .Results.Rows(i)(2) = FormatNumber(.Results.Rows(i)(2), 2, _
                            TriState.True, TriState.False, TriState.False)
                    Else
                        .Results.Rows(i)(1) = FormatNumber(.Data.Rows(k - 1)(i), _
                            2, TriState.True, TriState.False, TriState.False)
                        .Results.Rows(i)(8) = FormatNumber(.Data.Rows(k - 1)(i), _
                            2, TriState.True, TriState.False, TriState.False)
                        .Results.Rows(i)(4) = 0
                        .Results.Rows(i)(5) = 0
                        .Results.Rows(i)(3) = FormatNumber(.Data.Rows(k - 1)(i), _
                            2, TriState.True, TriState.False, TriState.False)
                        .Results.Rows(i)(2) = FormatNumber(.Data.Rows(k - 1)(i), _
                            2, TriState.True, TriState.False, TriState.False)
                    End If
                    If CSng(.Results.Rows(i)(1)) Then
                        .Results.Rows(i)(6) = FormatNumber(CSng(.Results.Rows(i)(5)) / _
                            CSng(.Results.Rows(i)(1)), 5, TriState.True, TriState.False, _
                            TriState.False)
                        .Results.Rows(i)(7) = FormatNumber(CSng(.Results.Rows(i)(4)) / _
                            CSng(.Results.Rows(i)(1)), 5, TriState.True, TriState.False, _
                            TriState.False)
                    Else
                        .Results.Rows(i)(6) = FormatNumber(.Data.Rows(k - 1)(i), _
                            2, TriState.True, TriState.False, TriState.False)
                        .Results.Rows(i)(7) = FormatNumber(.Data.Rows(k - 1)(i), _
                            2, TriState.True, TriState.False, TriState.False)
                    End If
                Next i
            End With
        Catch e As Exception
            ExceptionHandler("CalcStatsQST", e, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' An empty path closes and releases DbPtr. Any other path builds an unopened connection for
    ''' the Access provider. Each item's preconditioning is then pointed at the same path with the
    ''' owner ID TestID plus its one-based index.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Dim o As New OleDb.OleDbConnectionStringBuilder
        If NewDBase = "" Then
            If Not DbPtr Is Nothing Then
                If Not DbPtr.State = ConnectionState.Closed Then DbPtr.Close()
            End If
            DbPtr = Nothing
        Else
            Try
                o.Provider = "Microsoft.ACE.OLEDB.12.0"
                o.DataSource = NewDBase
                DbPtr = New OleDb.OleDbConnection
                DbPtr.ConnectionString = o.ConnectionString
            Catch e As Exception
                ExceptionHandler("SetDBase ", e, ErrModID)
            End Try
        End If

        For i As Short = 0 To TestSequence.Count - 1
            With TestSequence(i).Precond
                .OwnerTestID = TestID & CStr(i + 1)
                .OwnerSetupNumber = Setup
                .ID = "PreConditioning"
                .SetDBase(NewDBase)
            End With
        Next i

    End Sub

    ''' <summary>
    ''' Replaces this setup's row. It deletes the row, fills an empty table to get the schema, adds
    ''' one row with the averages, setup and five columns per item, and inserts it through the
    ''' adapter. Every item name must have matching "Name", "Oe", "Bias", "Iter" and "Enabled"
    ''' columns.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Not DbPtr Is Nothing Then
            Dim i As Short
            Try
                Dim cmd2 As New OleDb.OleDbCommand("SELECT * FROM QuasiStatic WHERE Setup=" & Setup, DbPtr)
                Dim DelCmd As New OleDb.OleDbCommand("DELETE * FROM QuasiStatic WHERE Setup=" & Setup, DbPtr)

                Dim adp As New OleDb.OleDbDataAdapter(cmd2)
                Dim Bldr As New OleDb.OleDbCommandBuilder(adp)
                ' Column names contain spaces, so the generated insert command brackets them.
                Bldr.QuotePrefix = "["
                Bldr.QuoteSuffix = "]"
                Dim Tbl As New DataTable
                DbPtr.Open()
                DelCmd.ExecuteNonQuery()
                adp.InsertCommand = Bldr.GetInsertCommand()
                ' The delete runs first, so the fill returns no rows and Rows(0) below is the
                ' newly added row.
                adp.Fill(Tbl)
                Tbl.Rows.Add()
                With Tbl.Rows(0)
                    .Item("Averages") = _Average
                    .Item("Setup") = Setup
                    For i = 0 To TestSequence.Count - 1
                        Dim nameLabel = TestSequence(i).TestName & " "
                        .Item(nameLabel & "Name") = TestNameByType(TestSequence(i).testType)
                        .Item(nameLabel & "Oe") = TestSequence(i).Field
                        .Item(nameLabel & "Bias") = TestSequence(i).Bias
                        .Item(nameLabel & "Iter") = TestSequence(i).Iterations
                        .Item(nameLabel & "Enabled") = TestSequence(i).Enable
                        ' Each item's preconditioning is stored under the same owner ID that
                        ' RestoreParameters reads back.
                        TestSequence(i).Precond.StoreParametersNew(TestID & CStr(i + 1), Setup)
                    Next i
                End With
                adp.Update(Tbl)
            Catch e As Exception
                ExceptionHandler("StoreParameters ", e, ErrModID)
            Finally
                If Not DbPtr.State = ConnectionState.Closed Then DbPtr.Close()
            End Try
        End If
    End Sub
    Public Overrides ReadOnly Property TestID As String
        Get
            Return sharedtestid
        End Get
    End Property


End Class
