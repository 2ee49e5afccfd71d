''' <summary>
''' Provides the user-interface panel for a noise stability test. It edits the owner test's
''' parameters, draws results on a field-sweep chart and a per-cycle digitizer chart, and binds the
''' result grids. RunTimeInit must run before Load, because Load exits while OwnerTest is Nothing.
''' The owner test's events can arrive off the UI thread, so they are passed through Invoke or
''' BeginInvoke to AddDataRow, onNewRawDataAvailable, DisplayInfo, DisplayResults and ClearResults.
''' Results are addressed either by colResults index or by a back count, colResults.Count minus the
''' index. The back count stays valid when results are inserted at index 0.
''' </summary>
Public Class ucNoiseStability
    Implements Quasi97.iQSTUserControl

    ''' <summary>
    ''' Prefix passed to ExceptionHandler with the method label, so a logged error can be traced to
    ''' this control.
    ''' </summary>
    Private Const ErrModID As String = "ucNoiseStability:"

    ''' <summary>
    ''' Palette for the digitizer subsets, cycled by subset index modulo its seven entries: the
    ''' eighth subset (index 7) wraps back to Blue because 7 Mod 7 = 0.
    ''' </summary>
    Private SubColors() As Color = {Color.Blue, Color.Red, Color.Green, Color.Orange, Color.Brown, Color.Magenta, Color.Yellow}
    ''' <summary>
    ''' Set by AddDataRow when the sweep chart's point count has to grow for a later result, and
    ''' reset to False by ClearResults.
    ''' </summary>
    Private NumberOfPointsChanged As Boolean = False

    ''' <summary>
    ''' Delegates are created once here so the event handlers below can marshal calls onto the UI
    ''' thread without building a delegate on every event.
    ''' </summary>
    Private ptrOnNewRawData As New clsNoiseStability.delOnNewrawData(AddressOf onNewRawDataAvailable)

    Private ptrDisplayInfo As New MethodInvoker(AddressOf DisplayInfo)

    Private ptrDisplayResult As New Quasi97.clsQSTTestNET.dDisplayResult(AddressOf DisplayResults)

    Private ptrClearResults As New Quasi97.clsQSTTestNET.dClearResults(AddressOf ClearResults)

    ''' <summary>
    ''' Lets GetChart re-invoke itself on the UI thread when a caller asks for the chart image from
    ''' another thread.
    ''' </summary>
    Private ptrGetChart As New Quasi97.iQSTUserControl.dGetChart(AddressOf GetChart)


    ''' <summary>
    ''' Tricky way to match ucNoiseStability to tests object in clsCompositeTest
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents OwnerTest As clsNoiseStability ' owner test used in decoding results

#Region "Test Button Handlers"
    Private Sub btnPreConditioning_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPreConditioning.Click
        OwnerTest.PreConditioning.ShowForm()
        ' Refreshes the button image after the preconditioning form closes, so it shows whether
        ' any stress item is now enabled.
        btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
    End Sub

    Private Sub cmbFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFilter.SelectedIndexChanged
        ' Stores the raw combo index, so the item order filled in Load by InitFilterCMB must match
        ' the owner test's filter numbering.
        OwnerTest.UnivFilter = cmbFilter.SelectedIndex
    End Sub

    Private Sub chkFixedField_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFixedField.CheckedChanged
        Dim lvalue As Boolean = chkFixedField.Checked
        OwnerTest.EnableFixedField = lvalue
        ' While fixed field is checked, the To and Increment boxes are disabled; unchecking
        ' enables them again.
        txtToField.Enabled = Not lvalue
        txtIncField.Enabled = Not lvalue
    End Sub

    Private Sub txtTimeThreshold_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTimeThreshold.LostFocus
        ' Val reads only the leading number, so "12abc" gives 12 and "abc" gives 0. Writing the
        ' property back into the box shows the value the owner test actually kept. The same
        ' pattern is used by every LostFocus handler below.
        OwnerTest.TimeThreshold = Val(txtTimeThreshold.Text)
        'Display default value
        txtTimeThreshold.Text = OwnerTest.TimeThreshold
    End Sub

    Private Sub txtTimeThreshold_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTimeThreshold.TextChanged

    End Sub

    Private Sub txtHighNoiseThr_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHighNoiseThr.LostFocus
        ' Same parse-and-echo pattern: the box is rewritten with whatever RMSdeltaThreshold holds
        ' after the assignment.
        OwnerTest.RMSdeltaThreshold = Val(txtHighNoiseThr.Text)
        txtHighNoiseThr.Text = OwnerTest.RMSdeltaThreshold

    End Sub

    Private Sub txtFromField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFromField.LostFocus
        OwnerTest.FromField = Val(txtFromField.Text)
        ' display default value
        txtFromField.Text = OwnerTest.FromField
    End Sub

    Private Sub txtIncField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtIncField.LostFocus
        OwnerTest.IncField = Val(txtIncField.Text)
        ' display default value
        txtIncField.Text = OwnerTest.IncField
    End Sub

    Private Sub txtToField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtToField.LostFocus
        OwnerTest.ToField = Val(txtToField.Text)
        ' display default value
        txtToField.Text = OwnerTest.ToField
    End Sub

    ''' <summary>
    ''' Accepts dropped results only when the first result's TestName starts with this test's TestID
    ''' but differs from TestIDandSetup, which rules out another test and this same setup. Any
    ''' exception is swallowed, so a bad drop leaves the panel unchanged.
    ''' </summary>
    Private Sub grdInfo_DragDrop(sender As Object, e As DragEventArgs) Handles grdInfo.DragDrop
        Try
            Dim ltestresult As New List(Of Quasi97.ResultNet)
            ' GetData returns Nothing when the dragged data is not a list of ResultNet, and the
            ' check below then rejects the drop.
            ltestresult = e.Data.GetData(ltestresult.GetType())
            If ltestresult IsNot Nothing AndAlso ltestresult.Count > 0 AndAlso ltestresult(0).TestName <> OwnerTest.TestIDandSetup AndAlso ltestresult(0).TestName.StartsWith(OwnerTest.TestID) Then
                For Each rslt As Quasi97.ResultNet In ltestresult
                    ' Each dropped result is inserted at index 0, so a dropped list [A, B] ends up
                    ' as B at index 0 followed by A. AddTestRun receives the count after each
                    ' insert.
                    OwnerTest.colResults.Insert(0, rslt)
                    OwnerTest.AddTestRun(OwnerTest.colResults.Count)
                Next
                DisplayInfo()
                DisplayResults()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub grdInfo_RowLeave(sender As Object, e As DataGridViewCellEventArgs) Handles grdInfo.RowLeave
        ' Leaving a row shows the first selected row's result, keeping the charts in step with the
        ' grid.
        If grdInfo.SelectedRows.Count >= 1 Then
            DisplayResults({grdInfo.SelectedRows(0).Index})
        End If
    End Sub

    Private Sub grdInfo_SelectionChanged(sender As Object, e As EventArgs) Handles grdInfo.SelectionChanged
        ' CurrentCell is Nothing while the grid is empty or being rebound, which this check guards
        ' against.
        If grdInfo.CurrentCell IsNot Nothing Then
            DisplayResults({grdInfo.CurrentCell.RowIndex})
        End If
    End Sub

    Private Sub grdInfo_DragEnter(sender As Object, e As DragEventArgs) Handles grdInfo.DragEnter
        ' DragEnter always offers Copy; DragOver then narrows that to the same acceptance test
        ' used by DragDrop.
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub grdInfo_DragOver(sender As Object, e As DragEventArgs) Handles grdInfo.DragOver
        Try
            Dim ltestresult As New List(Of Quasi97.ResultNet)
            ltestresult = e.Data.GetData(ltestresult.GetType())
            ' Same filter as grdInfo_DragDrop, so the cursor shows "no drop" exactly when the drop
            ' would be ignored.
            If ltestresult IsNot Nothing AndAlso ltestresult.Count > 0 AndAlso ltestresult(0).TestName <> OwnerTest.TestIDandSetup AndAlso ltestresult(0).TestName.StartsWith(OwnerTest.TestID) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub grdInfo_MouseMove(sender As Object, e As MouseEventArgs) Handles grdInfo.MouseMove
        ' A right-button drag packs the selected rows' results. Row index is used directly as the
        ' colResults index, which relies on grdInfo listing colResults in the same order.
        If e.Button = Windows.Forms.MouseButtons.Right And grdInfo.SelectedRows.Count > 0 Then
            Dim ltestresults As New List(Of Quasi97.ResultNet)
            For Each row As DataGridViewRow In grdInfo.SelectedRows
                ltestresults.Add(OwnerTest.colResults(row.Index))
            Next
            grdInfo.DoDragDrop(ltestresults, DragDropEffects.Copy)
        End If
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        ' Undoes any zoom on both charts at once.
        grfdata2D.PeFunction.UndoZoom()
        grfDigitizer.PeFunction.UndoZoom()
    End Sub

    Private Sub btnClearResults_Click(sender As Object, e As EventArgs) Handles btnClearResults.Click
        ' this calls OwnerTest_ResultsCleared
        OwnerTest.ClearResults(True)
    End Sub

    Private Sub txtDuration_LostFocus(sender As Object, e As EventArgs) Handles txtDuration.LostFocus
        ' Same parse-and-echo pattern as the other text boxes.
        OwnerTest.Duration = Val(txtDuration.Text)
        txtDuration.Text = OwnerTest.Duration
    End Sub


    Private Sub btnShowAll_Click(sender As Object, e As EventArgs) Handles btnShowAll.Click
        Dim lrowidx As Integer
        ' Sized for every row, then trimmed to the selection count. With 5 rows and 2 selected,
        ' the loop leaves lrowidx = 2, so ReDim keeps indices 0 and 1. An empty grid gives an
        ' empty array, and ShowSubsets then draws nothing.
        Dim lrslist(grdInfo.Rows.Count - 1) As Integer
        If grdInfo.SelectedRows.Count > 0 Then
            For lrowidx = 0 To grdInfo.SelectedRows.Count - 1
                lrslist(lrowidx) = grdInfo.SelectedRows(lrowidx).Index
            Next
            ReDim Preserve lrslist(lrowidx - 1)
        Else
            For lrowidx = 0 To grdInfo.Rows.Count - 1
                lrslist(lrowidx) = lrowidx
            Next
        End If

        Try
            ShowSubsets(lrslist)
        Catch ex As Exception
            ExceptionHandler("btnShowAll", ex, ErrModID)
        End Try
    End Sub

    Public Sub myActivate()
        ' Runs from Load and through the Activate delegate. It refreshes the caption,
        ' preconditioning image, preamp gain label and chart titles.
        If OwnerTest IsNot Nothing Then
            Try
                Text = OwnerTest.TestID & "." & OwnerTest.UserName
                btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems(), My.Resources.checked, My.Resources.unchecked)
                lblPreampGainVal.Text = Popcrn.PreampRdxRdyGain
                With grfdata2D.PeString
                    .SubTitle = "SWEEP"
                End With
                With grfDigitizer.PeString
                    .MainTitle = OwnerTest.TestIDandSetup & ": Digitizer"
                    ' On hardware without Popcorn2 the digitizer title is replaced by an
                    ' unavailability message instead of the setup name.
                    If Popcrn.Popcorn2Present = False Then
                        .MainTitle = OwnerTest.TestID & ": Test Not available for this hardware"
                    End If
                End With
            Catch ex As Exception
                ExceptionHandler("Activate", ex, ErrModID)
            End Try

        End If
    End Sub

    Public Function GetChart(ByVal SizeXmm As Integer, ByVal SizeYmm As Integer) As Image Implements Quasi97.iQSTUserControl.GetChart
        ' Called off the UI thread, the request is marshalled back through ptrGetChart and the
        ' Image is returned from Invoke.
        If Me.InvokeRequired Then
            Return Me.Invoke(ptrGetChart, SizeXmm, SizeYmm)
        Else
            ' Lets pending paint messages run, so the exported metafile reflects the latest chart
            ' state.
            System.Windows.Forms.Application.DoEvents()
            ' Requested size is scaled by 100, so a 150 x 100 mm chart is requested as 15000 x
            ' 10000.
            Dim lms As IO.MemoryStream = grfDigitizer.PeFunction.Image.EmfToStream(100 * SizeXmm, 100 * SizeYmm, 0, 1, True)
            ' The image is built from a fresh stream over a copy of the bytes, so closing lms
            ' afterwards does not affect it. The new stream stays open because an Image created
            ' from a stream needs that stream for its lifetime.
            Dim li As Image = Image.FromStream(New IO.MemoryStream(lms.ToArray()))
            lms.Close()
            Return li
        End If

    End Function

    Public ReadOnly Property LongLabel() As String Implements Quasi97.iQSTUserControl.LongLabel
        Get
            ' LongLabel and ShortLabel both return TestIDandSetup.
            Return OwnerTest.TestIDandSetup
        End Get
    End Property

    Public ReadOnly Property MenuPTR() As System.Windows.Forms.UserControl Implements Quasi97.iQSTUserControl.MenuPTR
        Get
            Return Me
        End Get
    End Property

    Public Sub PickResult(ByVal rsidx As Short) Implements Quasi97.iQSTUserControl.PickResult
        ' Shows a single result chosen by the host, by its index in colResults.
        DisplayResults({rsidx})
    End Sub

#End Region

    ''' <summary>
    ''' Displays only one result (the current)
    ''' </summary>
    ''' <param name="rsList">idx[0]= result index in ownertest results</param>
    ''' <remarks></remarks>
    Public Sub DisplayResults(Optional ByVal rsList() As Integer = Nothing)
        ' This is detached while rebinding, so setting DataSource does not fire a digitizer
        ' redraw for a half-bound grid. It is reattached in the Finally block.
        RemoveHandler grdResults.CurrentCellChanged, AddressOf grdResults_CurrentCellChanged
        Try
            ' With no list, index 0 is shown, which DisplayInfo treats as the most recent result.
            If rsList Is Nothing Then ReDim rsList(0)  'default is display first result
            Dim ldbres As Quasi97.ResultNet
            Dim rslistidx As Integer = rsList(0)

            ' An index at or beyond the result count, including any index after results are
            ' cleared, unbinds all grids instead of throwing.
            If rslistidx < OwnerTest.colResults.Count Then
                ldbres = OwnerTest.colResults(rslistidx)
                ' Existing bindings are cleared on the three grids before new data sources are
                ' assigned.
                Quasi97.clsQSTTestNET.ClearBindings(BindingContext, {grdStats, grdResultParams, grdResults})

                ' Clears the columns only when the new table has fewer columns than the grid, so
                ' leftover columns from a wider result do not remain. Otherwise the existing
                ' columns are kept.
                If grdResults.Columns.Count > ldbres.Data.Columns.Count Then
                    grdResults.Columns.Clear()
                End If
                ' DataGridView rejects FullColumnSelect while a column is automatically sortable,
                ' so binding happens in RowHeaderSelect and column selection is restored
                ' afterwards.
                grdResults.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
                grdResults.DataSource = ldbres.Data.DefaultView
                grdResults.SelectionMode = DataGridViewSelectionMode.FullColumnSelect

                grdStats.DataSource = ldbres.Results.DefaultView
                grdResultParams.DataSource = New System.ComponentModel.BindingList(Of KeyValuePair(Of String, Object))(ldbres.Parameters)

                ' Grades go both to the binding source and directly to grdGrades; ResetBindings
                ' makes controls bound to the source re-read the new list.
                TestGradeTypeBindingSource.DataSource = ldbres.Grades
                TestGradeTypeBindingSource.ResetBindings(False)
                grdGrades.DataSource = ldbres.Grades

                ' Redraws both charts for the same index list shown in the grids.
                ShowSubsets(rsList)

            Else
                grdResults.DataSource = Nothing
                grdStats.DataSource = Nothing
                grdResultParams.DataSource = Nothing
                TestGradeTypeBindingSource.DataSource = Nothing
                grdGrades.DataSource = Nothing
            End If


        Catch ex As Exception
            ExceptionHandler("DisplayResults", ex, ErrModID)
        Finally
            ' Reattached in Finally so an exception during binding does not leave the grid without
            ' its cell handler.
            AddHandler grdResults.CurrentCellChanged, AddressOf grdResults_CurrentCellChanged
        End Try
    End Sub

    ''' <summary> displays the result graph ony
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowSubsets(ByVal rslist() As Integer)
        ' Receives colResults indices and converts each one to a back count. With 5 results, row 1
        ' becomes 5 - 1 = 4, the same conversion that AddDataRow and onNewRawDataAvailable
        ' reverse.
        Dim lresultIdx As Integer
        Try
            'Display results in Result Graph
            With grfdata2D
                ' As with the digitizer below, assigning 0 at index -1 hides the previously listed
                ' subsets before the new list is built.
                .PeData.RandomSubsetsToGraph(-1) = 0
                For llp = 0 To UBound(rslist)
                    lresultIdx = OwnerTest.colResults.Count - rslist(llp)
                    .PeData.RandomSubsetsToGraph(llp) = lresultIdx
                Next llp
                .PeFunction.ReinitializeResetImage()
                .PeGrid.Configure.YAxisScaleControl = 1 ' we should let it rescale to visible data
                .Refresh()
            End With

            'Display raw in Digitizer
            With grfDigitizer
                .PeData.RandomSubsetsToGraph(-1) = 0
                For llp = 0 To UBound(rslist)
                    lresultIdx = OwnerTest.colResults.Count - rslist(llp)
                    ' Each call rebuilds all digitizer subsets from data column 1, so with several
                    ' rows the chart ends up showing the last entry in the list.
                    onNewRawDataAvailable(lresultIdx, 1)
                Next
                .PeFunction.ReinitializeResetImage()
                .PeGrid.Configure.YAxisScaleControl = 1 ' we should let it rescale to visible data
                .Refresh()
            End With
        Catch ex As Exception
            ExceptionHandler("ShowSubsets", ex, ErrModID)
        End Try
    End Sub

    ''' <summary> Displays all information of all results in current test and session
    ''' forgets about current one
    ''' </summary>
    Public Sub DisplayInfo()
        ' Rebinds the whole session list and titles the digitizer from the result at index 0. With
        ' no results the titles are left unchanged.
        Dim lres As Quasi97.ResultNet
        'Display session info
        ClsTestResultBindingSource.DataSource = OwnerTest.colResults
        ClsTestResultBindingSource.ResetBindings(False)
        If OwnerTest.colResults.Count > 0 Then
            lres = OwnerTest.colResults(0)

            'Display most recent result parameters
            With grfdata2D.PeString
                .SubTitle = "SWEEP"
            End With
            With grfDigitizer.PeString
                ' Subtitle shows part ID, head and data reference of colResults(0).
                .SubTitle = "ID=" & lres.PartID & " Hd=" & lres.Head & " DR=" & lres.DataReference
            End With
            lres = Nothing
        End If

    End Sub

#Region "Graphs Object and Graph Functions"

    ''' <summary>
    ''' Empties both charts and then unbinds or rebinds the grids through DisplayInfo and
    ''' DisplayResults. The charts are redrawn at once only when DoRefreshMenu is True. It reaches
    ''' the UI thread through OwnerTest_ResultsCleared.
    ''' </summary>
    Public Sub ClearResults(Optional ByVal DoRefreshMenu As Boolean = False)

        'Reset Digitizer
        With grfDigitizer
            .PeData.Subsets = 0
            .PeData.Points = 0
            .PeData.X(0, -1) = 0
            .PeData.Y(0, -1) = 0

            If DoRefreshMenu Then
                .PeFunction.ReinitializeResetImage()
                .Refresh()
            End If
        End With

        'Reset the dataGraph
        With grfdata2D
            .PeData.Subsets = 0
            .PeData.Points = 0
            .PeData.X(0, 0) = 0
            .PeData.Y(0, 0) = 0

            If DoRefreshMenu Then
                .PeFunction.ReinitializeResetImage()
                .Refresh()
            End If
        End With


        ' Back to RowHeaderSelect so the rebinding in DisplayResults can add columns.
        grdResults.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        DisplayInfo()

        ' Default index 0. When results were cleared this falls into the unbind branch.
        DisplayResults()

        NumberOfPointsChanged = False

    End Sub

    Private grfDataRefreshed As Boolean = False


    ''' <summary>Add information about a new subset of data from an average result</summary>
    Public Sub AddDataRow(ByVal ColResultsCount As Short, ByVal PointsPerSubset As Short, ByRef Xval() As Single)
        ' Turns the back count into a colResults index: with 3 results, back count 3 gives index 0
        ' and back count 1 gives index 2.
        Dim LastTestRunIdx As Integer = OwnerTest.colResults.Count - ColResultsCount

        Dim lres As Quasi97.ResultNet
        Dim lclr As Color
        Dim llinetype As Integer

        lres = OwnerTest.colResults(LastTestRunIdx)
        Dim lnumCycles As Short = lres.Data.Columns.Count - 2 ' adjust for Time column that is appended at end.
        Dim PointCntr As Integer
        Dim SubsetCntr As Integer

        Dim lgraph As Gigasoft.ProEssentials.Pesgo = grfdata2D
        With lgraph
            .PeConfigure.PrepareImages = True
            ' Points only grows here. A run shorter than the chart's current point count keeps the
            ' larger count, and the X labels are rewritten only when it grows.
            If .PeData.Points < PointsPerSubset Then
                'We are adding data to previous subset since we ran out of points
                'usecase: 0.5sec of data, 2sec of of data, 0.5sec of data. all data belongs in one subset
                NumberOfPointsChanged = ColResultsCount > 1 ' temporarily set this to TRUE as a flag to ignore first subset we are adding points to.
                .PeData.Points = PointsPerSubset
                For PointCntr = 0 To CInt(PointsPerSubset) - 1
                    .PeString.PointLabels(PointCntr) = Xval(PointCntr)
                Next
            End If

            ' Each call appends exactly one subset, whose zero-based index is SubsetCntr - 1.
            SubsetCntr = .PeData.Subsets + 1
            .PeData.Subsets = SubsetCntr

            ' Red is the value passed in. If it is still Red after GetSeriesColor, the chart's own
            ' subset color is kept instead of being overwritten.
            lclr = Color.Red : llinetype = 0
            OwnerTest.GetSeriesColor(ColResultsCount, SubsetCntr - 1, lclr, llinetype)
            If lclr <> Color.Red Then
                .PePlot.SubsetColors(SubsetCntr - 1) = lclr
            End If
            .PePlot.SubsetLineTypes(SubsetCntr - 1) = llinetype

            ' Subset label is the first cell of the result's first data row.
            .PeString.SubsetLabels(SubsetCntr - 1) = lres.Data.Rows(0).Item(0)
            For PointCntr = 0 To CInt(PointsPerSubset) - 1
                .PeData.X(SubsetCntr - 1, PointCntr) = Xval(PointCntr)
                ' Point k is read from column 8 + k of the first Results row, so 5 points read
                ' columns 8 through 12.
                .PeData.Y(SubsetCntr - 1, PointCntr) = lres.Results.Rows(0).Item(8 + PointCntr)

            Next PointCntr
            ' Adds the new subset to the visible list so it is drawn alongside the earlier ones.
            .PeData.RandomSubsetsToGraph(SubsetCntr - 1) = SubsetCntr - 1

            .PeFunction.ReinitializeResetImage()
            .Invalidate()
            grfDataRefreshed = False

        End With
    End Sub

#End Region
    '
    '   Program handlers
    ''' <summary>
    ''' runtime intialization and screen init
    ''' </summary>
    ''' <remarks>init values and parameters set up
    ''' add refer Stability Easy noise datasheet
    ''' </remarks>
    Public Sub RunTimeInit(ByRef lOwnerTest As Quasi97.clsQSTTestNET) Implements Quasi97.iQSTUserControl.RunTimeInit
        Try
            '==============================
            '   Setup and Affiliate test
            '==============================
            OwnerTestKey = lOwnerTest.Key
            ' This assignment connects the WithEvents handlers below, so from here on the test's
            ' events reach this control.
            OwnerTest = lOwnerTest

            ' Stats chosen in the options are stored on the test, then hidden from grdStats at the
            ' end of this method.
            lOwnerTest.StatsToHide = QST.OptionsParameters.ExportStatsFromOptions()

            '==============================
            '   Setup Need graph
            '===============================
            With grfdata2D
                .PeString.XAxisLabel = "Field (Oe)"
                .PeString.YAxisLabel = "Avg Noise RMS (uV)"
                .PePlot.Method = 8
                .PePlot.MethodII = 8
                .PePlot.PointSize = 3
                .PeGrid.Configure.ManualScaleControlX = 0
                .PeGrid.Configure.ManualScaleControlY = 0
                .PeGrid.Configure.XAxisScaleControl = 1  ' actually should show largest value measured so far
                .PeGrid.Configure.YAxisScaleControl = 1
                .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
                .PeGrid.Configure.AutoMinMaxPadding = 5
                .PeConfigure.PrepareImages = True

                .PeString.MultiBottomTitles(0) = "||Patent #6943545"
                .PeData.SubsetByPoint = True

                '-----Change NullDataValue to something small in vertical axis - Y scale start at proper level----
                .PeData.NullDataValueX = -1000000000
                .PeData.NullDataValue = 0

                ' Starts with a single point so the first AddDataRow call grows Points to the real
                ' count.
                .PeData.Points = 1
                .PeAnnotation.Show = True

                .PePlot.Option.CurveGranularity = 1  'Only do 1 point fo the curve, otherwise, it connect the points (like horizontal, the points are sorted by X)

                .PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None

                .PeString.SubTitle = "SWEEP"
                .PeLegend.SubsetsToLegend(0) = -1  'An array of subsets to legend:  (0) is the number of defined subsets (1 based array) -1 for all

                .PeFunction.ReinitializeResetImage()
                .Invalidate()
            End With

            With grfDigitizer
                .PeString.XAxisLabel = "Window #"
                .PeString.YAxisLabel = "Avg Noise RMS (uV)"
                ' Converts the percentage padding to a factor: 5 gives 1.05, so the extra axis
                ' ends at 35 * 1.05 = 36.75.
                Dim lpadding As Double = .PeGrid.Configure.AutoMinMaxPaddingX / 100 + 1

                ' year gigsoft doesn't draw the major tick mark on last label. It is fixed internally and version 6 fixes it
                ' work around is to extend axis 5%, this makes the upper tick mark show by 35ms.
                .PeFunction.SetExtraAxisX(0, 35 * lpadding, "Time Duration (ms)", 0, 0, "", 0, 0, False, False, Color.Black)
                .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
                .PeUserInterface.Allow.ZoomStyle = 1  ' we are using overloaded grid item thats not in a grid po we can't do zoomgridifnecessary.
                .PeUserInterface.HotSpot.Subset = True  ' 3rd line eqn says we need to set that to show cursor 
            End With

            ' Applies the StatsToHide list read above to the columns of grdStats.
            Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)

        Catch ex As Exception
            ExceptionHandler("RunTimeInit", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Receives Raw data and graphs it
    ''' </summary>
    ''' <param name="ColResultsCount">BackCount of Result in colResults</param>
    ''' <remarks>Called one test at a time, to display raw data on the digitizer plot
    ''' Straigtforward from saved data
    ''' </remarks>
    Private Sub onNewRawDataAvailable(ByVal ColResultsCount As Short, ByVal dataCol As Integer)
        ' Computed before the Try, so a back count outside colResults throws to the caller instead
        ' of reaching ExceptionHandler. The back count still points at the same result when others
        ' are inserted at index 0, which matters because BeginInvoke runs this later.
        Dim lresCntr As Integer = OwnerTest.colResults.Count - ColResultsCount
        Dim lrow As Quasi97.ResultNet = OwnerTest.colResults(lresCntr)
        Dim lSamplePointCntr As Integer
        Dim lcycles As Integer
        Dim lsamples As Integer
        ' first create new "subset" which is the circle being drawn

        Try

            With grfDigitizer

                If dataCol < 1 Then dataCol = 1 ' save from first column hopefully its number  
                lsamples = OwnerTest.MyCycles ' set by QST user
                ' Data rows are taken as consecutive blocks of MyCycles rows, one block per
                ' subset. CInt rounds instead of truncating, so the row count is expected to be a
                ' whole multiple of MyCycles.
                lcycles = CInt(lrow.Data.Rows.Count / lsamples)
                .PeData.Subsets = lcycles
                .PeData.Points = lsamples ' 10kHz is 100us per sample.
                For lsubsetCntr = 0 To lcycles - 1
                    For lSamplePointCntr = 0 To lsamples - 1
                        .PeData.X(lsubsetCntr, lSamplePointCntr) = lSamplePointCntr
                        ' Subset s, point p reads row p + s * lsamples: with 100 samples, subset 3
                        ' point 5 reads row 305.
                        .PeData.Y(lsubsetCntr, lSamplePointCntr) = lrow.Data.Rows(lSamplePointCntr + lsubsetCntr * lsamples).Item(dataCol)
                    Next lSamplePointCntr
                    .PeString.SubsetLabels(lsubsetCntr) = lrow.Data.Columns(dataCol).ColumnName & "_" & lsubsetCntr

                    .PePlot.SubsetLineTypes(lsubsetCntr) = 0
                    ' Colors cycle through SubColors, so subsets 0 and 7 share Blue.
                    .PePlot.SubsetColors(lsubsetCntr) = SubColors(lsubsetCntr Mod SubColors.Length)
                    .PeLegend.AnnotationText(lsubsetCntr) = lrow.Data.Columns(dataCol).ColumnName & "_" & lsubsetCntr
                    ' Marks every rebuilt subset as visible after ShowSubsets or
                    ' grdResults_CurrentCellChanged cleared the list.
                    .PeData.RandomSubsetsToGraph(lsubsetCntr) = lsubsetCntr

                Next lsubsetCntr

                .PeFunction.ReinitializeResetImage()
                .Invalidate()
            End With

        Catch ex As Exception
            ExceptionHandler("NewRawDataAvail", ex, ErrModID)

        End Try
    End Sub

    Public ReadOnly Property ShortLabel() As String Implements Quasi97.iQSTUserControl.ShortLabel
        Get
            Return OwnerTest.TestIDandSetup
        End Get
    End Property

    Private Sub ucNoiseStability_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Saves the test's parameters, then drops the reference, which disconnects the WithEvents
        ' handlers from the test.
        If OwnerTest IsNot Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub

    Private Sub pnlParams_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles pnlParams.MouseDoubleClick
        ' The time-resolution box is hidden until the parameter panel is double-clicked.
        txtTimeRes.Visible = True
    End Sub

    Private Sub ucNoiseStability_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Before RunTimeInit has run there is nothing to show, so the load is skipped
            ' entirely.
            If OwnerTest Is Nothing Then Exit Sub

            ' Filter combo box selection
            modMain.InitFilterCMB(cmbFilter)
            'init GRAPH
            OwnerTest.RestoreParameters()

            ' The combo must be filled and parameters restored first. Setting SelectedIndex fires
            ' cmbFilter_SelectedIndexChanged, which writes the same value back to the test.
            cmbFilter.SelectedIndex = OwnerTest.UnivFilter  'init system (conditioner) value Hi-res

            ' The text boxes save only on LostFocus, so filling them here does not write back to
            ' the test.
            txtDuration.Text = OwnerTest.Duration
            txtTimeRes.Text = OwnerTest.TimeResolution  'init system (conditioner) value time Res.
            txtTimeThreshold.Text = OwnerTest.TimeThreshold
            txtFromField.Text = OwnerTest.FromField
            txtToField.Text = OwnerTest.ToField
            txtIncField.Text = OwnerTest.IncField

            ' Changing Checked fires chkFixedField_CheckStateChanged, which also sets the enabled
            ' state of the To and Increment boxes.
            chkFixedField.Checked = IIf(OwnerTest.EnableFixedField, 1, 0)
            txtHighNoiseThr.Text = OwnerTest.RMSdeltaThreshold

            lblPreampGainVal.Text = Popcrn.PreampRdxRdyGain
            grfDigitizer.PeData.X(0, -1) = 0
            grfDigitizer.PeData.Y(0, -1) = 0
            grfDigitizer.PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName & ": Digitizer"

            grfdata2D.PeData.X(0, -1) = 0
            grfdata2D.PeData.Y(0, -1) = 0
            grfdata2D.PeString.SubTitle = "SWEEP"

            ' Exposes myActivate to the host through the Activate property, then runs it once for
            ' the initial titles.
            Activate = New MethodInvoker(AddressOf myActivate)
            myActivate()

        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    Public Property OwnerTestKey As String = "" Implements Quasi97.iQSTUserControl.OwnerTestKey


    Private Sub OwnerTest_ResultsCleared(DoRefreshMenu As Boolean) Handles OwnerTest.ResultsCleared
        ' Invoke blocks the raising thread until ClearResults has finished on the UI thread.
        Me.Invoke(ptrClearResults, DoRefreshMenu)
    End Sub

    ''' <summary>
    ''' This is marshalled through Invoke, so AddDataRow runs on the UI thread while the raising
    ''' thread waits.
    ''' </summary>
    Private Sub OwnerTest_NewDataAvailable(ColResultsCount As Short, PointsPerSubset As Short, Xval() As Single) Handles OwnerTest.NewRsltAvailable
        Me.Invoke(New MethodInvoker(Sub() AddDataRow(ColResultsCount, PointsPerSubset, Xval)))
    End Sub

    Private Sub OwnerTest_NewInfoAvailable() Handles OwnerTest.NewInfoAvailable
        Me.Invoke(ptrDisplayInfo)
    End Sub

    Private Sub OwnerTest_NewResultsAvailable(rsList() As Integer) Handles OwnerTest.NewResultsAvailable
        ' Invoke makes the raising thread wait until the grids and charts are rebound.
        Me.Invoke(ptrDisplayResult, rsList)
    End Sub

    Private Sub OwnerTest_NewRawDataAvailable(ColResultsCount As Integer, dataCol As Integer) Handles OwnerTest.NewRawDataAvailable
        ' BeginInvoke does not wait, so the raising thread continues while the digitizer is
        ' redrawn later on the UI thread.
        Me.BeginInvoke(ptrOnNewRawData, ColResultsCount, dataCol)
    End Sub

    Private Sub grdResults_ColumnAdded(sender As Object, e As DataGridViewColumnEventArgs)
        ' Marks every added column as not sortable, which FullColumnSelect requires.
        grdResults.Columns(e.Column.Index).SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub


    ''' <summary>
    ''' Clicking a column of grdResults plots that data column for the result selected in grdInfo.
    ''' Column 0 is redirected to column 1, and the selection moves there to match.
    ''' </summary>
    Private Sub grdResults_CurrentCellChanged(sender As Object, e As EventArgs)

        If grdResults.CurrentCell IsNot Nothing Then
            With grfDigitizer
                .PeData.RandomSubsetsToGraph(-1) = 0 ' hide previous subset 
                ' Back count of the grdInfo row: with 4 results, row 0 gives 4, which
                ' onNewRawDataAvailable turns back into index 0.
                Dim lrsnum As Integer = OwnerTest.colResults.Count - grdInfo.CurrentCell.RowIndex
                Dim lcolidx As Integer = grdResults.CurrentCell.ColumnIndex
                ' display to the next column in the array
                If lcolidx < 1 Then
                    lcolidx = 1
                    grdResults.ClearSelection()
                    grdResults.Columns(1).Selected = True
                End If

                onNewRawDataAvailable(lrsnum, lcolidx)
                .PeFunction.ReinitializeResetImage()
                .PeGrid.Configure.YAxisScaleControl = 1 ' we should let it rescale to visible data
                .Refresh()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Assigned in Load, so the host can re-run myActivate when the panel is shown again.
    ''' </summary>
    Public Property Activate As MethodInvoker Implements Quasi97.iQSTUserControl.Activate

End Class
