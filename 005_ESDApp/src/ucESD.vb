' Implements the settings and results view for an ESD pulse test: it binds to an ESDTest object,
' mirrors its sweep, delay, pulse and polarity settings in text boxes and combos, and edits its
' fail-on list in a grid. RunTimeInit must set OwnerTest before Load runs, because Load restores
' the test's parameters and fills the controls from them, and Disposed stores them back. Each text
' box writes to the test only when its text parses. Each combo writes to the test as soon as its
' selection changes. When the test raises StartingTest, PlotInitialize lays out one stacked chart
' axis per plotted fail-on item, and AddSubset then adds one point at a time from the test's
' result tables.
Imports Quasi97
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums
Imports ESDApp.ESDTest.FailOnItem

Public Class ucESD
    Inherits ucGenericTestForm
#Region "Declarations"
    ''' <summary>
    ''' Module name handed to ExceptionHandler so logged errors from this control can be told apart.
    ''' </summary>
    Const ErrModID As String = "ucESD"
    ''' <summary>
    ''' Created in Load around grdFailOn; kept as a field so the helper stays referenced for the
    ''' life of the control.
    ''' </summary>
    Private enhGrid As clsGridCopyPaste
    ''' <summary>
    ''' WithEvents wires OwnerTest_StartingTest. Load and Disposed both exit early while this is
    ''' Nothing.
    ''' </summary>
    Public WithEvents OwnerTest As ESDTest
#End Region
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Only the designer's columns are shown when FailOnItemBindingSource is bound, rather than
        ' one column per FailOnItem property.
        grdFailOn.AutoGenerateColumns = False
        DoubleBufferedDGV(grdFailOn, True)
    End Sub
    ''' <summary>
    ''' Sets OwnerTest and prepares the chart. Runs before Load, which does nothing if OwnerTest is
    ''' still Nothing.
    ''' </summary>
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        Try
            OwnerTest = OwnerTestptr
            ' StatsToHide is taken from the global options first, so RefreshStatColumns below
            ' hides the same statistics.
            OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions
            InitDefaultTestForm(pnlParams)
            clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)

            With grfdata
                .PeData.SubsetByPoint = False
                ' Chart points holding -10000000 in X or Y are treated as empty by the chart.
                .PeData.NullDataValueX = -10000000.0
                .PeData.NullDataValue = -10000000.0

                .PeData.ScaleForXData = 0
                .PeData.ScaleForYData = 0
                .PePlot.PointSize = PointSize.Medium
                .PePlot.Method = CType(8, SGraphPlottingMethod)
            End With
        Catch ex As Exception
            ExceptionHandler(ex, "RunTimeInit", ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' With a panel, empties the left half of pnlParamResult and moves the panel into it. Without
    ''' one, parameters are shown in grdTestParam instead.
    ''' </summary>
    Public Sub InitDefaultTestForm(Optional ByRef paramMenu As Panel = Nothing)
        If Not paramMenu Is Nothing Then ''move parameter menu into left panel
            With pnlParamResult.Panel1
                While (.Controls.Count > 0)
                    .Controls.RemoveAt(0)
                End While
                Me.Controls.Remove(paramMenu)
                .Controls.Add(paramMenu)
                pnlMain.Dock = DockStyle.Fill
                ' The top pane fits the panel's scroll size plus its margins, e.g. height 300 and
                ' vertical margins 6 give a splitter at 312.
                pnlParamResult.SplitterDistance = paramMenu.AutoScrollMinSize.Height + 2 * paramMenu.Margin.Size.Height
                ' The right pane is sized to the panel's minimum width plus margins, e.g. width
                ' 1000 - (250 + 6) puts the splitter at 744.
                pnlMain.SplitterDistance = pnlMain.Width - (paramMenu.AutoScrollMinSize.Width + 2 * paramMenu.Margin.Size.Width)
                paramMenu.Dock = DockStyle.Fill
                .AutoScroll = True

                With grfdata
                    .PeData.X(0, -1) = 0
                    .PeData.Y(0, -1) = 0
                    .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert

                End With
            End With
        Else
            ' Fallback when no parameter panel exists: the generic grid edits the test's parameter
            ' collection directly.
            grdTestParam.DataSource = OwnerTest.colParameters
        End If
    End Sub
    Private Sub btnStress_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        ' The button image is refreshed after ShowForm returns, so it reflects any stress items
        ' enabled or disabled in that form.
        btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
    End Sub
    Private Sub cmbPolarity_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbPolarity.SelectedIndexChanged
        ' The selected index is stored as the polarity value itself, so the combo's item order
        ' must match the Polarity values.
        OwnerTest.Polarity = cmbPolarity.SelectedIndex
    End Sub
    Private Sub cmbTestEvery_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbTestEvery.SelectedIndexChanged
        ' Stored as an index and later compared with PULSEOPTENUM.EVERYPULSE, so item order must
        ' follow that enum.
        OwnerTest.TestEveryPulse = cmbTestEvery.SelectedIndex
    End Sub

    ''' <summary>
    ''' Called once from Load and then through the Activate delegate. It rebuilds the fail-on test
    ''' choices, leaving out this test itself and adding one blank row as an empty choice.
    ''' </summary>
    Private Sub myActivate()
        Me.Text = OwnerTest.TestID + "." + OwnerTest.UserName
        Dim dt As New DataTable
        RefreshTestList(dt, New List(Of String) From {OwnerTest.TestID})
        dt.Rows.Add("", "")
        colTest.ValueMember = "Key"
        colTest.DisplayMember = "Value"
        colTest.DataSource = dt

        grfdata.PeString.MainTitle = OwnerTest.TestID + "." + OwnerTest.UserName
        ' Polarity cannot be chosen on HSA hardware, so the combo is locked at the value loaded
        ' from the test.
        If CurrentHardware = "HSA" Then  ' there's no polarity sense on the HSA 
            cmbPolarity.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds dt in place with Key and Value columns, adding one row per registered test that has
    ''' a TestPtr and whose TestID is not in ExcepList. On an exception the table keeps the rows
    ''' added so far.
    ''' </summary>
    Public Sub RefreshTestList(ByRef dt As DataTable, ExcepList As List(Of String))
        Dim TestName As String = ""
        Try
            dt.Rows.Clear()
            dt.Columns.Clear()
            dt.Columns.Add("Key")
            dt.Columns.Add("Value")

            With qst.QuasiParameters.TestListLegacy
                For tstIDX As Int16 = 0 To (.Values.Count - 1)
                    With .Values(tstIDX)
                        If Not .TestPtr Is Nothing AndAlso Not ExcepList.Contains(.TestID) Then ''update ComboBox
                            TestName = .TestID + "." + .UserName
                            dt.Rows.Add(.Key, TestName)
                        End If
                    End With
                Next
            End With
        Catch ex As Exception
            ExceptionHandler(ex, "RefreshTestList ", ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Order matters: the delta-direction lookup is bound before the fail-on grid, and
    ''' RestoreParameters runs before any control is filled from the test.
    ''' </summary>
    Private Sub frmESD_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If OwnerTest Is Nothing Then Exit Sub
        Try
            Dim dt As New DataTable
            dt.Columns.Clear()
            dt.Columns.Add("D", GetType(String))
            ' The value column is typed as eDeltaDir so grid cell values match the enum stored in
            ' each fail-on item.
            dt.Columns.Add("V", GetType(ESDTest.FailOnItem.eDeltaDir))
            dt.Rows.Add({"+/-", eDeltaDir.plusminus})
            dt.Rows.Add({"+", eDeltaDir.plus})
            dt.Rows.Add({"-", eDeltaDir.minus})
            colDeltaDir.DisplayMember = "D"
            colDeltaDir.ValueMember = "V"
            colDeltaDir.DataSource = dt

            OwnerTest.RestoreParameters()
            txtFrom.Text = OwnerTest.SweepFrom
            txtTo.Text = OwnerTest.SweepTo
            txtLowInc.Text = OwnerTest.LowInc
            txtHighInc.Text = OwnerTest.HighInc
            txtIntermed.Text = OwnerTest.SweepIntermed
            txtPulseDelay.Text = OwnerTest.PulseDelay
            txtAfterPulseDelay.Text = OwnerTest.AfterPulseDelay
            txtMFRAmp.Text = OwnerTest.MFRAmp
            txtMFRRes.Text = OwnerTest.MFRRes
            txtPulseCnt.Text = OwnerTest.PulseCnt
            ' Setting SelectedIndex raises SelectedIndexChanged, which writes the same value
            ' straight back to OwnerTest.
            cmbPolarity.SelectedIndex = OwnerTest.Polarity
            cmbTestEvery.SelectedIndex = OwnerTest.TestEveryPulse

            ' The stat column offers every ResultStats value.
            colStat.DataSource = [Enum].GetValues(GetType(Result.ResultStats))

            btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
            FailOnItemBindingSource.DataSource = OwnerTest.FailOnParams
            ' The test-every choice only matters with two or more pulses, so it is disabled
            ' otherwise.
            cmbTestEvery.Enabled = OwnerTest.PulseCnt > 1

            enhGrid = New clsGridCopyPaste(grdFailOn)

            pnlModuleType.Text = CurrentHardware
            ' Later activations of the form rerun myActivate, so the test list picks up tests
            ' added since Load.
            Activate = AddressOf myActivate
            myActivate()

        Catch ex As Exception
            ExceptionHandler(ex, "Load", ErrModID)
        End Try
    End Sub
    Private Sub txtAfterPulseDelay_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAfterPulseDelay.Leave
        ' Delays are parsed as Short, so only whole seconds are accepted; "0.5", empty or
        ' non-numeric text keeps the stored value.
        Dim v As Short
        If Short.TryParse(txtAfterPulseDelay.Text, v) Then OwnerTest.AfterPulseDelay = v
        txtAfterPulseDelay.Text = OwnerTest.AfterPulseDelay
    End Sub
    Private Sub txtFrom_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFrom.Leave
        ' Empty or non-numeric text keeps the stored value.
        Dim v As Single
        If Single.TryParse(txtFrom.Text, v) Then OwnerTest.SweepFrom = v
        txtFrom.Text = OwnerTest.SweepFrom
    End Sub
    ''' <summary>
    ''' Parsing follows the current culture. The box is always reset from the stored value, so
    ''' rejected input visibly reverts.
    ''' </summary>
    Private Sub txtHighInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHighInc.Leave
        Dim v As Single
        If Single.TryParse(txtHighInc.Text, v) Then OwnerTest.HighInc = v
        txtHighInc.Text = OwnerTest.HighInc
    End Sub
    Private Sub txtIntermed_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtIntermed.Leave
        Dim v As Single
        If Single.TryParse(txtIntermed.Text, v) Then OwnerTest.SweepIntermed = v
        txtIntermed.Text = OwnerTest.SweepIntermed
    End Sub
    Private Sub txtLowInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLowInc.Leave
        Dim v As Single
        If Single.TryParse(txtLowInc.Text, v) Then OwnerTest.LowInc = v
        txtLowInc.Text = OwnerTest.LowInc
    End Sub
    Private Sub txtMFRAmp_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMFRAmp.Leave
        Dim v As Single
        If Single.TryParse(txtMFRAmp.Text, v) Then OwnerTest.MFRAmp = v
        txtMFRAmp.Text = OwnerTest.MFRAmp
    End Sub
    Private Sub txtMFRRes_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMFRRes.Leave
        Dim v As Single
        If Single.TryParse(txtMFRRes.Text, v) Then OwnerTest.MFRRes = v
        txtMFRRes.Text = OwnerTest.MFRRes
    End Sub
    ''' <summary>
    ''' Also re-evaluates whether cmbTestEvery is enabled, e.g. entering 1 disables it and entering
    ''' 5 enables it.
    ''' </summary>
    Private Sub txtPulseCnt_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPulseCnt.Leave
        Dim v As Short
        If Short.TryParse(txtPulseCnt.Text, v) Then OwnerTest.PulseCnt = v
        txtPulseCnt.Text = OwnerTest.PulseCnt
        cmbTestEvery.Enabled = OwnerTest.PulseCnt > 1
    End Sub
    Private Sub txtPulseDelay_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPulseDelay.Leave
        Dim v As Short
        If Short.TryParse(txtPulseDelay.Text, v) Then OwnerTest.PulseDelay = v
        txtPulseDelay.Text = OwnerTest.PulseDelay
    End Sub
    Private Sub txtTo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTo.Leave
        Dim v As Single
        If Single.TryParse(txtTo.Text, v) Then OwnerTest.SweepTo = v
        txtTo.Text = OwnerTest.SweepTo
    End Sub
    ''' <summary>
    ''' Saves the settings before releasing the test. Setting the WithEvents field to Nothing also
    ''' detaches the StartingTest handler.
    ''' </summary>
    Private Sub frmESD_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If OwnerTest Is Nothing Then Exit Sub

        OwnerTest.StoreParameters()
        OwnerTest = Nothing
    End Sub
    ''' <summary>
    ''' Fills sc with the sorted result IDs of the test under TKey, so an unknown key leaves sc
    ''' empty. For a known test, "ESD Volt" is registered first if it is not already listed.
    ''' </summary>
    Public Sub FillResultItems(ByVal TKey As String, ByRef sc As ArrayList)
        Dim tst As TestShell = Nothing
        qst.QuasiParameters.TestListLegacy.TryGetValue(TKey, tst)
        sc.Clear()
        If tst Is Nothing Then Exit Sub
        Dim ESDTest As clsQSTTestNET = tst.TestPtr
        If Not ESDTest.colResultNames.Exists(Function(a) a.ResultID = "ESD Volt") Then
            tst.RegisterResult("ESD Volt", True)
        End If

        Try
            If Not ESDTest Is Nothing Then
                For idx As Int16 = 0 To ESDTest.colResultNames.Count - 1
                    sc.Add(ESDTest.colResultNames(idx).ResultID)
                Next
            End If
            ' ArrayList.Sort uses the default comparer, giving an alphabetical list of names.
            sc.Sort()
        Catch ex As Exception
            ExceptionHandler(ex, "FillResultItems", ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Handling DataError replaces the grid's default error dialog, and binding errors in fail-on
    ''' cells are cancelled without a message.
    ''' </summary>
    Private Sub grdFailOn_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles grdFailOn.DataError
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' When a dgvEditControl opens, its choices become the result names of the test chosen in the
    ''' current row. The grid row index is used directly on FailOnParams, so grid rows must stay in
    ''' list order.
    ''' </summary>
    Private Sub grdFailOn_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles grdFailOn.EditingControlShowing
        If Not TypeOf e.Control Is dgvEditControl Then Exit Sub
        Dim AutoFillISFForm As dgvEditControl = DirectCast(e.Control, dgvEditControl)
        With AutoFillISFForm
            .Items.Clear()
            Dim sArray As New ArrayList
            FillResultItems(OwnerTest.FailOnParams(grdFailOn.CurrentRow.Index).TestKey, sArray)
            .Items.AddRange(sArray.ToArray)
        End With

    End Sub
    ''' <summary>
    ''' Resets the chart for a new run. X is the data point number 1..RunArray.Count in every-pulse
    ''' mode, otherwise voltage from the lower of SweepFrom and SweepIntermed up to SweepTo plus 1%.
    ''' For example, From 100, Intermed 50 and To 2000 give an X range of 50 to 2020.
    ''' </summary>
    Private Sub PlotInitialize()
        Dim subs As Int16
        Dim RunningFailOnCnt = OwnerTest.FailOnParams.Where(Function(f) f.ePlot = True).Count
        With grfdata
            If OwnerTest.TestEveryPulse = ESDTest.PULSEOPTENUM.EVERYPULSE Then
                .PeString.XAxisLabel = pnlModuleType.Text + " Data Point"
                .PeGrid.Configure.ManualMinX = 1
                .PeGrid.Configure.ManualMaxX = OwnerTest.RunArray.Count
            Else
                .PeString.XAxisLabel = pnlModuleType.Text + " ESD (V)"
                .PeGrid.Configure.ManualMinX = Math.Min(OwnerTest.SweepFrom, OwnerTest.SweepIntermed)
                .PeGrid.Configure.ManualMaxX = OwnerTest.SweepTo * 1.01
            End If
            .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.MinAndMax
            ' One subset per fail-on item with ePlot set. With none set, the loop below adds no
            ' axes.
            .PeData.Subsets = RunningFailOnCnt * 1
            .PeData.Points = 1
            .PeString.SubTitle = ""

            Dim sub2 As Int16
            ''initialize axes divisions
            .PeGrid.Option.MultiAxesSeparators = MultiAxesSeparators.Thick
            Dim axis As Int16 = 0

            ''annotations
            .PeLegend.SubsetsToLegend(0) = -1
            .PeLegend.Show = True
            .PeLegend.AnnotationType(-1) = 0
            ' Legend key for the point colours set in AddSubset: blue marks negative pulses, red
            ' marks positive ones.
            .PeLegend.AnnotationType(0) = 43
            .PeLegend.AnnotationText(0) = "NEG PULSE"
            .PeLegend.AnnotationColor(0) = Color.Blue
            .PeLegend.AnnotationType(1) = 43
            .PeLegend.AnnotationText(1) = "POS PULSE"
            .PeLegend.AnnotationColor(1) = Color.Red


            For idx As Int16 = 0 To OwnerTest.FailOnParams.Count - 1
                With OwnerTest.FailOnParams(idx)
                    If .ePlot Then
                        grfdata.PeGrid.WorkingAxis = axis
                        grfdata.PeGrid.MultiAxesSubsets(axis) = 1
                        ' Axes share the height equally, e.g. three plotted items get a third
                        ' each.
                        grfdata.PeGrid.MultiAxesProportions(axis) = 1.0F / RunningFailOnCnt
                        grfdata.PeString.YAxisLabel = .eResult & ResultNet.GetStatColumnNameByIDX(CInt(.eStat))

                        Dim aColor As Color
                        Dim alineType As Int32
                        OwnerTest.GetSeriesColor(1 + sub2, 0, aColor, alineType)
                        grfdata.PeColor.SubsetColors(subs) = aColor
                        grfdata.PePlot.SubsetLineTypes(subs) = alineType

                        ' The subset label is prefixed with the value from the options' hdSelect
                        ' table.
                        grfdata.PeString.SubsetLabels(subs) = qst.OptionsParameters.hdSelect.Value(0, 2).ToString & .eResult

                        subs += 1
                        axis += 1

                    End If
                End With
            Next
            ' Later axis settings then apply to the first axis again.
            .PeGrid.WorkingAxis = 0

            .PeAnnotation.Show = True ''DebugUseOnly
            .PeFunction.ReinitializeResetImage()
            .Invalidate()
        End With
    End Sub
    ''' <summary>
    ''' ColResultsCount counts back from the newest result, so with 5 results a value of 1 picks
    ''' index 4. The subset is ColResultsCount - 1 + subsnum, where subsnum defaults to colIDX - 1;
    ''' for example, 1 and colIDX 2 give subset 1.
    ''' </summary>
    Public Overrides Sub AddSubset(ColResultsCount As Integer, colIDX As Integer, Optional DataPointNum As Integer = -1, Optional subsnum As Short = -1)
        Try
            Dim tIDX As Int32 = OwnerTest.colResults.Count - ColResultsCount
            If tIDX < 0 Then Exit Sub
            If tIDX >= OwnerTest.colResults.Count Then Exit Sub
            With grfdata
                Dim ResultObj As ResultNet = OwnerTest.colResults(tIDX)
                Dim fail As Single

                If subsnum < 0 Then subsnum = colIDX - 1
                Dim NullDataValueX As Single = .PeData.NullDataValueX
                Dim NullDataValue As Single = .PeData.NullDataValue
                Dim ptCnt As Int32 = .PeData.Subsets
                Dim subs As Int32

                subs = (ColResultsCount - 1) + (subsnum * 1)

                ' Grows the point count so DataPointNum is always a valid index, e.g. point 7 with
                ' 5 points makes 8.
                If DataPointNum >= .PeData.Points Then
                    .PeData.Points = DataPointNum + 1
                End If
                ''Int32 array index
                fail = CSng(ResultObj.Data.Rows(DataPointNum)(0))
                If fail < 0 Then
                    .PePlot.PointColors(subs, DataPointNum) = Color.Blue
                Else
                    .PePlot.PointColors(subs, DataPointNum) = Color.Red
                End If
                .PeData.X(subs, DataPointNum) = Math.Abs(fail)
                .PeData.Y(subs, DataPointNum) = CSng(ResultObj.Data.Rows(DataPointNum)(colIDX))

                ' Line type, colour and plot method are set only with a subset's first point.
                ' OwnerTest.colResults.Count - tIDX equals ColResultsCount here.
                If DataPointNum = 0 Then
                    Dim AColor As Color
                    Dim alineType As Int32
                    OwnerTest.GetSeriesColor(OwnerTest.colResults.Count - tIDX, colIDX, AColor, alineType)
                    .PePlot.SubsetLineTypes(subs) = alineType
                    .PePlot.SubsetColors(subs) = AColor

                    .PeData.RandomSubsetsToGraph(subs) = subs
                    If Not GetPlottingMethod Is Nothing Then
                        .PePlot.Option.SortPlotMethods = False
                        .PePlot.Methods(subs) = GetPlottingMethod(OwnerTest.colResults.Count - tIDX, colIDX)
                    Else
                        .PePlot.Methods(subs) = CType(17, SGraphPlottingMethods)
                    End If

                End If

                ' Each call ends in a full image reinitialize, so the chart redraws after every
                ' added point.
                Dim triggerRedraw = True

                If triggerRedraw Then
                    .PeFunction.ReinitializeResetImage()
                Else
                    .PeConfigure.CacheBmp = True
                    .PeSpecial.AutoImageReset = False
                    .PeFunction.PartialReinitializeResetImage()
                End If
                grfdata.Invalidate()
                grfDataRefreshed = False
            End With
        Catch ex As Exception
            ExceptionHandler(ex, "AddSubset", ErrModID)

        End Try
    End Sub
    ''' <summary>
    ''' Resets the chart layout before the new run's points arrive through AddSubset.
    ''' </summary>
    Private Sub OwnerTest_StartingTest() Handles OwnerTest.StartingTest
        PlotInitialize()
    End Sub
End Class
