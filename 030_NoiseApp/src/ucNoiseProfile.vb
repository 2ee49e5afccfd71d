' Provides the settings and result-viewing panel for a noise-profile test. Its parameter boxes,
' checkboxes, filter combo and speed slider write straight into the owning clsNoiseProfile, and
' Load fills them back from it. The owning test raises its data, info, results, cleared and log
' events on another thread. Each handler uses Me.Invoke to run AddDataCycle, DisplayInfo,
' DisplayResults or ClearResults on the UI thread. The sweep chart grf3d gives every stored run
' three consecutive subsets of noise values against field, and grfDigitizer draws one captured
' waveform row of the newest run. RunTimeInit must set OwnerTest before Load runs, because Load
' and every handler use it.
Option Explicit On
Imports Quasi97
Imports Gigasoft.ProEssentials.Enums

Friend Partial Class ucNoiseProfile
    Implements iQSTUserControl
#Region "Declarations and Form stuff"
    ''' <summary>
    ''' Prefix passed to ExceptionHandler so logged errors name this control.
    ''' </summary>
    Const errmodid As String = "ucNoiseProfile: "
    ''' <summary>
    ''' Set only while OwnerTest_LogDigitizerPlots runs; while it is True, GetChart exports the
    ''' digitizer chart instead of the sweep chart.
    ''' </summary>
    Dim loggingDigitizer As Boolean = False
    ''' <summary>
    ''' WithEvents, so the Handles OwnerTest.* methods below are attached when this is assigned and
    ''' detached when it is set to Nothing.
    ''' </summary>
    Public WithEvents OwnerTest As clsNoiseProfile
    Public Property OwnerTestKey As String = "" Implements iQSTUserControl.OwnerTestKey
#End Region
    '++++++++++++++++++++++ POP CORN PARAMETERS ++++++++++++++++++++++
    Private NumberOfPointsChanged As Boolean = False
    Private Sub chkEarlyOut_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEarlyOut.CheckedChanged
        ' Writes through immediately; Load also reaches here when it sets Checked from the stored
        ' value.
        OwnerTest.EnaEarlyOut = chkEarlyOut.Checked
    End Sub
    Private Sub chkFixedField_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFixedField.CheckedChanged
        ' With a fixed field, only the From box stays editable, because the To and Inc boxes are
        ' disabled.
        Dim myVal As Boolean = chkFixedField.Checked
        OwnerTest.EnableFixedField = myVal
        txtToField.Enabled = Not myVal
        txtIncField.Enabled = Not myVal
    End Sub
    Private Sub txtMaxErrorCnt_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMaxErrorCnt.LostFocus
        ' Val reads the leading number and gives 0 for text that does not start with one. The
        ' Double is clamped into Short range before CShort, so "40000" stores 32767 instead of
        ' overflowing. The box is then rewritten with the stored value.
        OwnerTest.MaxErrorCnt = CShort(Math.Max(Short.MinValue, Math.Min(Short.MaxValue, Val(txtMaxErrorCnt.Text))))
        txtMaxErrorCnt.Text = CStr(OwnerTest.MaxErrorCnt)
    End Sub
    Private Sub txtNumPlots_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNumPlots.LostFocus
        ' Same parse-and-clamp as the error count, but into Integer range.
        OwnerTest.NumPlots = CInt(Math.Max(Integer.MinValue, Math.Min(Integer.MaxValue, Val(txtNumPlots.Text))))
        txtNumPlots.Text = CStr(OwnerTest.NumPlots)
    End Sub
    Private Sub txtThreshold_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtThreshold.LostFocus
        ' No range clamp here; the box is rewritten so it shows the Single actually stored, e.g.
        ' "1.5abc" becomes 1.5.
        OwnerTest.Threshold = CSng(Val(txtThreshold.Text))
        txtThreshold.Text = CStr(OwnerTest.Threshold)
    End Sub
    Private Sub txtFromField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFromField.LostFocus
        OwnerTest.FromField = CSng(Val(txtFromField.Text))
        txtFromField.Text = CStr(OwnerTest.FromField)
    End Sub
    Private Sub txtIncField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtIncField.LostFocus
        OwnerTest.IncField = CSng(Val(txtIncField.Text))
        txtIncField.Text = CStr(OwnerTest.IncField)
    End Sub
    Private Sub txtToField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtToField.LostFocus
        OwnerTest.ToField = CSng(Val(txtToField.Text))
        txtToField.Text = CStr(OwnerTest.ToField)
    End Sub
    Private Sub btnPreConditioning_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPreConditioning.Click
        ' The image is set after the form call returns, so it reflects any stress items enabled
        ' there.
        OwnerTest.PreConditioning.ShowForm()
        btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems, My.Resources.Resources.checked, My.Resources.Resources.unchecked)
    End Sub
    Private Sub cmbFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFilter.SelectedIndexChanged
        ' Stores the combo position itself as the filter code, so the item order filled by
        ' InitFilterCMB must match those codes.
        OwnerTest.UnivFilter = CShort(cmbFilter.SelectedIndex)
    End Sub
#Region "Digitizer Events"
    ''' <summary>
    ''' Host-facing hook; Load points it at myActivate so the host can refresh this panel when the
    ''' test is selected.
    ''' </summary>
    Public Property Activate As MethodInvoker Implements iQSTUserControl.Activate

    Sub myActivate()
        ' Called before Load has linked a test, there is nothing to show.
        If OwnerTest Is Nothing Then Return
        Try
            ' This runs when the test is selected (and gets focus)
            Me.Text = OwnerTest.TestID & "." & OwnerTest.UserName
            btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems, My.Resources.Resources.checked, My.Resources.Resources.unchecked)
            ' Shows the preamp gain from Popcrn, which is not owned by this test, so it is re-read
            ' on each activation.
            lblPreampGainVal.Text = CStr(Popcrn.PreampRdxRdyGain)
            grfDigitizer.PeString.MainTitle = OwnerTest.TestIDandSetup & ": " & "Digitizer"
            grf3d.PeString.MainTitle = OwnerTest.TestIDandSetup & ": " & "Noise Amplitude"
        Catch ex As Exception
            ExceptionHandler("Activate", ex, errmodid)
        End Try
    End Sub
    Private Sub grdInfo_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles grdInfo.DataError
        ' Cancels the operation that raised the grid data error.
        e.Cancel = True
    End Sub
    Private Sub grdInfo_DragDrop(sender As Object, e As DragEventArgs) Handles grdInfo.DragDrop

        Try
            Dim lst As New List(Of ResultNet)
            ' GetData returns Nothing when the drag carries no List(Of ResultNet), and the Nothing
            ' check below handles that.
            lst = DirectCast(e.Data.GetData(lst.GetType), List(Of ResultNet))
            ' Only runs dragged from another setup of the same test ID are accepted, meaning the
            ' TestName starts with TestID but is not this TestIDandSetup; runs from this very
            ' setup are refused.
            If lst IsNot Nothing AndAlso lst.Count > 0 AndAlso lst(0).TestName <> OwnerTest.TestIDandSetup AndAlso lst(0).TestName.StartsWith(OwnerTest.TestID) Then
                For Each r As ResultNet In lst
                    ' Each run is inserted at index 0 and becomes the newest; dropping [a, b]
                    ' leaves b at index 0 and a at index 1. AddTestRun gets the new count after
                    ' each insert.
                    OwnerTest.colResults.Insert(0, r)
                    OwnerTest.AddTestRun(OwnerTest.colResults.Count)
                Next
                DisplayInfo()
                DisplayResults()
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub grdInfo_RowLeave(sender As Object, e As DataGridViewCellEventArgs) Handles grdInfo.RowLeave
        ' Shows only the first selected run; SelectionChanged below does the same from the current
        ' cell.
        If Me.grdInfo.SelectedRows.Count >= 1 Then
            DisplayResults(New Integer() {grdInfo.SelectedRows(0).Index})
        End If
    End Sub
    Private Sub grdInfo_SelectionChanged(sender As Object, e As EventArgs) Handles grdInfo.SelectionChanged
        If Me.grdInfo.CurrentCell IsNot Nothing Then
            DisplayResults(New Integer() {Me.grdInfo.CurrentCell.RowIndex})
        End If
    End Sub
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        Me.grf3d.PeFunction.UndoZoom()
        Me.grfDigitizer.PeFunction.UndoZoom()
    End Sub
    Private Sub btnClearResults_Click(sender As Object, e As EventArgs) Handles btnClearResults.Click
        ' Clearing is asked of the owning test; this control's own ClearResults runs when the
        ' ResultsCleared event arrives.
        OwnerTest.ClearResults(True)
    End Sub
    Private Sub btnShowAll_Click(sender As Object, e As EventArgs) Handles btnShowAll.Click
        ' Sized for every row, then cut down if only some rows are selected.
        Dim myList(Me.grdInfo.Rows.Count - 1) As Integer
        Dim myidx As Integer
        If Me.grdInfo.SelectedRows.Count > 0 Then
            For myidx = 0 To Me.grdInfo.SelectedRows.Count - 1
                myList(myidx) = grdInfo.SelectedRows(myidx).Index
            Next
            ' After the loop myidx equals the selected count, so 2 selected rows out of 5 leave a
            ' two-element array.
            ReDim Preserve myList(myidx - 1)
        Else
            ' With nothing selected, every run index from 0 to Rows.Count - 1 is shown.
            For myidx = 0 To Me.grdInfo.Rows.Count - 1
                myList(myidx) = myidx
            Next
        End If
        Try
            ShowSubsets(myList)
        Catch ex As Exception
            ExceptionHandler("btnShowAll", ex, errmodid)
        End Try
    End Sub

    Private Sub ShowHideTestParametersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuShowHideParams.Click
        Me.pnlParamResult.Panel1Collapsed = Not Me.pnlParamResult.Panel1Collapsed
    End Sub

    Private Sub ShowHideInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowHideInfoToolStripMenuItem.Click
        Me.pnlInfoPlot.Panel1Collapsed = Not Me.pnlInfoPlot.Panel1Collapsed
    End Sub

    Private Sub grdInfo_DragEnter(sender As Object, e As DragEventArgs) Handles grdInfo.DragEnter
        ' Any drag is first accepted on entry; DragOver then narrows the effect to valid result
        ' lists.
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub grdInfo_DragOver(sender As Object, e As DragEventArgs) Handles grdInfo.DragOver
        Try
            Dim lst As New List(Of ResultNet)
            lst = DirectCast(e.Data.GetData(lst.GetType), List(Of ResultNet))
            ' Same acceptance rule as DragDrop, so the cursor shows Copy only where a drop would
            ' be taken.
            If lst IsNot Nothing AndAlso lst.Count > 0 AndAlso lst(0).TestName <> OwnerTest.TestIDandSetup AndAlso lst(0).TestName.StartsWith(OwnerTest.TestID) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub grdInfo_MouseMove(sender As Object, e As MouseEventArgs) Handles grdInfo.MouseMove
        ' A right-button drag starts dragging the selected runs. The grid row index is used
        ' directly as the colResults index.
        If (e.Button = Windows.Forms.MouseButtons.Right And Me.grdInfo.SelectedRows.Count > 0) Then
            Dim lst As New List(Of ResultNet)
            For Each dr As DataGridViewRow In Me.grdInfo.SelectedRows
                lst.Add(OwnerTest.colResults(dr.Index))
            Next
            Me.grdInfo.DoDragDrop(lst, DragDropEffects.Copy)
        End If
    End Sub

    Private Sub frmPopcorn_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            ' Without a linked test the designer defaults are left alone.
            If OwnerTest Is Nothing Then Return
            lblPreampGainVal.Text = CStr(Popcrn.PreampRdxRdyGain)
            ' The combo must be filled before SelectedIndex is set below, or the stored index
            ' would be out of range.
            InitFilterCMB(cmbFilter)
            ' Parameters are restored before the boxes are filled, so the boxes show the restored
            ' values.
            OwnerTest.RestoreParameters()
            txtCycles.Text = CStr(OwnerTest.Cycles)
            txtThreshold.Text = CStr(OwnerTest.Threshold)
            ' Setting the index fires cmbFilter_SelectedIndexChanged, which writes the same value
            ' back.
            cmbFilter.SelectedIndex = OwnerTest.UnivFilter
            txtFromField.Text = CStr(OwnerTest.FromField)
            txtToField.Text = CStr(OwnerTest.ToField)
            txtIncField.Text = CStr(OwnerTest.IncField)
            txtMaxErrorCnt.Text = CStr(OwnerTest.MaxErrorCnt)
            txtNumPlots.Text = CStr(OwnerTest.NumPlots)
            ' CBool(IIf(x, 1, 0)) yields x itself; setting Checked fires the checkbox handlers,
            ' which write it back and enable or disable the field boxes.
            chkFixedField.Checked = CBool(IIf(OwnerTest.EnableFixedField, 1, 0))
            chkEarlyOut.Checked = CBool(IIf(OwnerTest.EnaEarlyOut, 1, 0))
            ' Setting the slider fires sldSpeed_Change, which also sets the timer interval.
            sldSpeed.Value = CInt(OwnerTest.SlideDelay)
            lblPreampGainVal.Text = CStr(Popcrn.PreampRdxRdyGain)
            Me.TabControl1.SelectTab(1)

            ' Start both charts from a single zero point so they draw empty before any run
            ' arrives.
            grfDigitizer.PeData.X(0, -1) = 0
            grfDigitizer.PeData.Y(0, -1) = 0
            grfDigitizer.PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName

            grf3d.PeData.Subsets = 1
            grf3d.PeData.Points = 1
            grf3d.PeData.Y(0, -1) = 0
            grf3d.PeData.X(0, -1) = 0
            grf3d.Invalidate()
            ' Activate is assigned here and then run once so titles and images are correct on
            ' first show.
            Activate = New MethodInvoker(AddressOf Me.myActivate)
            myActivate()
        Catch ex As Exception
            ExceptionHandler("Load", ex, errmodid)
        End Try
    End Sub
    Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.LostFocus
        ' Same parse-and-clamp as the plot count, into Integer range.
        OwnerTest.Cycles = CInt(Math.Max(Integer.MinValue, Math.Min(Integer.MaxValue, Val(txtCycles.Text))))
        txtCycles.Text = CStr(OwnerTest.Cycles)
    End Sub
    Private Sub ucPopcorn_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        ' Parameters are saved before the test is released. Setting OwnerTest to Nothing also
        ' unhooks the WithEvents handlers, so late events from the test no longer reach a disposed
        ' control.
        If OwnerTest IsNot Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If

    End Sub
#Region "Standard Functions"
    Public Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET) Implements iQSTUserControl.RunTimeInit
        Try
            ' The key is kept separately because OwnerTest_LogDigitizerPlots looks the test up in
            ' the legacy test list by it.
            OwnerTestKey = OwnerTestptr.Key
            ' DirectCast throws if the host passes a different test type; the Catch below reports
            ' it and leaves the charts unconfigured.
            OwnerTest = DirectCast(OwnerTestptr, clsNoiseProfile)
            OwnerTestptr.StatsToHide = QST.OptionsParameters.ExportStatsFromOptions
            'Test specific initialization
            With Me.grf3d
                '*****************************************************************************************
                '  Sweep Plot Initializations
                '*****************************************************************************************
                .PeString.XAxisLabel = "Field (Oe)"
                .PeString.YAxisLabel = "Noise (uV)"
                .PePlot.Method = SGraphPlottingMethod.PointsPlusLine
                .PePlot.MethodII = SGraphPlottingMethodII.PointsPlusLine
                .PePlot.PointSize = PointSize.Micro
                .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None
                .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
                .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
                .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
                .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
                .PeGrid.Configure.AutoMinMaxPadding = 5
                .PeConfigure.PrepareImages = True
                .PeData.SubsetByPoint = False
                .PeData.NullDataValueX = -1000000
                .PeData.NullDataValue = 0
                .PeString.MultiBottomTitles.Item(0) = "||Patent #6943545"

                .PeLegend.AnnotationText(0) = "Average Peak Noise (uV)"
                Dim clrtmp As Color
                Dim ndtmp As Integer
                ' The legend is colored like run 1, the oldest run, because GetSeriesColor is
                ' called with run position 1 for series 1 to 3.
                OwnerTest.GetSeriesColor(1, 1, clrtmp, ndtmp)
                .PeLegend.AnnotationColor(0) = clrtmp
                .PeLegend.AnnotationType(0) = ndtmp


                .PeLegend.AnnotationText(1) = "Noise Sigma (uV)"
                OwnerTest.GetSeriesColor(1, 2, clrtmp, ndtmp)
                .PeLegend.AnnotationColor(1) = clrtmp
                .PeLegend.AnnotationType(1) = ndtmp

                .PeLegend.AnnotationText(2) = "Peak Noise (uV)"
                OwnerTest.GetSeriesColor(1, 3, clrtmp, ndtmp)
                .PeLegend.AnnotationColor(2) = clrtmp
                .PeLegend.AnnotationType(2) = ndtmp
                .PeAnnotation.Show = True


                .PePlot.Option.CurveGranularity = CurveGranularity.Medium
                .PePlot.DataShadows = DataShadows.None

                .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
                .PeLegend.SubsetsToLegend(0) = -1


                ' Chart settings take effect only after the image is rebuilt and the control
                ' repainted; the same pair ends every later chart update.
                .PeFunction.ReinitializeResetImage()
                .Invalidate()
            End With

            With Me.grfDigitizer
                '*****************************************************************************************
                '  Initialize Digitizer Plot
                '*****************************************************************************************
                ' Allow the user to zoom in on graphs.
                .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
                .PeUserInterface.Allow.ZoomStyle = ZoomStyle.FramedRect
                ' The number of subsets and the number of Pts/Subset indicate maximum
                ' allocations.
                .PeData.Points = 0
                ' Most of the time your application will have graphing capabilities
                ' whenever the user want it.  It is more efficent to have it always 
                ' prepare the graph image than letting ProEssentials always reinit it 
                ' and do everything so that images is ready whenever needed.
                .PeConfigure.PrepareImages = True

                .PeString.YAxisLabel = "Amplitude (uV)"

                .PeString.XAxisLabel = "Time (us)"

                ' No subset is picked yet; showDigitizer selects subset 0 when it draws a
                ' waveform.
                .PeData.RandomSubsetsToGraph.Item(-1) = 0

                .PePlot.Allow.PointsPlusLine = True

                .PePlot.DataShadows = DataShadows.None
                .PePlot.Method = SGraphPlottingMethod.PointsPlusLine
                .PePlot.PointSize = PointSize.Micro

                .PeColor.SubsetColors(0) = Color.Blue
                .PePlot.SubsetLineTypes(0) = LineType.ThinSolid

                .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None
                .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
                .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
                .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal

                ' Allow zooming on the plot
                .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert

                ' The user can get information about the plot by CTRL + Clicking on
                ' the cursor and the cursor will prompt the data value.
                .PeUserInterface.Cursor.PromptTracking = True
                .PeUserInterface.Cursor.PromptStyle = CursorPromptStyle.XYValues

                ' The next two pieces of code allow the annotations to shrink with the graph size
                .PeFont.SizeLegendCntl = 0.9F
                .PeAnnotation.Show = True
                .PeAnnotation.Graph.Show = True

                ' Legend location on Top.
                .PeLegend.Location = LegendLocation.Top

                ' Show the annotation menu
                .PeUserInterface.Menu.AnnotationControl = True

                .PeUserInterface.HotSpot.Subset = True
            End With
            ' Hides the stats columns the options ask to hide, using the StatsToHide list set
            ' above.
            clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
            grdResults.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        Catch ex As Exception
            ExceptionHandler("RunTimeInit", ex, errmodid)
        End Try

    End Sub

    Public Function GetChart(ByVal SizeXmm As Integer, ByVal SizeYmm As Integer) As Image Implements iQSTUserControl.GetChart
        If Me.InvokeRequired Then
            ' Called from a non-UI thread, it re-enters itself through ptrGetChart on the UI
            ' thread and returns that image.
            Return DirectCast(Me.Invoke(ptrGetChart, New Object() {SizeXmm, SizeYmm}), Image)
        Else
            ' Lets pending repaints finish so the exported image matches the latest data.
            System.Windows.Forms.Application.DoEvents()
            Dim strmimg As System.IO.MemoryStream
            If loggingDigitizer Then
                ' Sizes are scaled by 100 before export, so 150 by 100 mm pass 15000 by 10000.
                strmimg = grfDigitizer.PeFunction.Image.EmfToStream(100 * SizeXmm, 100 * SizeYmm, EmfType.Metafileplus, EmfDC.HIENGLISH, True)
            Else
                strmimg = grf3d.PeFunction.Image.EmfToStream(100 * SizeXmm, 100 * SizeYmm, EmfType.Metafileplus, EmfDC.HIENGLISH, True)
            End If

            ' The bytes are copied into a fresh stream because an Image made from a stream needs
            ' that stream kept open; the first stream can then be closed.
            Dim rtn = Image.FromStream(New System.IO.MemoryStream(strmimg.ToArray()))
            strmimg.Close()
            Return rtn
        End If
    End Function

    Public ReadOnly Property LongLabel As String Implements iQSTUserControl.LongLabel
        Get
            ' Both labels return the same test ID and setup text.
            Return OwnerTest.TestIDandSetup
        End Get
    End Property
    Public ReadOnly Property ShortLabel As String Implements iQSTUserControl.ShortLabel
        Get
            Return OwnerTest.TestIDandSetup
        End Get
    End Property
    Public ReadOnly Property MenuPTR As UserControl Implements iQSTUserControl.MenuPTR
        Get
            Return Me
        End Get
    End Property

#End Region
#Region "Info, Results, and Parameters"
    ''' <summary>
    ''' Delegates are built once and reused by the Invoke calls in the OwnerTest event handlers.
    ''' </summary>
    Private ptrDisplayInfo As New MethodInvoker(AddressOf DisplayInfo)
    Private ptrDisplayResult As New clsQSTTestNET.dDisplayResult(AddressOf DisplayResults)
    Private ptrClearResults As New clsQSTTestNET.dClearResults(AddressOf ClearResults)
    Private ptrNewDataPoint As New dNewDataPoint(AddressOf AddDataCycle)
    Private ptrGetChart As New iQSTUserControl.dGetChart(AddressOf GetChart)
    Public Sub PickResult(ByVal rsidx As Short) Implements iQSTUserControl.PickResult
        ' Shows one run, by its index in colResults.
        DisplayResults(New Integer() {CInt(rsidx)})
    End Sub
    Private grfDataRefreshed As Boolean = False
    Public Sub DisplayResults(Optional ByVal rsList As Integer() = Nothing)

        Try
            ' With no list, index 0 is shown, which is the newest run.
            If rsList Is Nothing Then ReDim rsList(0)
            Dim rs As Integer = rsList(0)
            ' Any index past the end, including any index when there are no runs, clears all the
            ' result grids.
            If rs < OwnerTest.colResults.Count Then
                Dim ndRst As ResultNet = OwnerTest.colResults(rs)
                ' Old bindings are dropped before rebinding so the grids do not keep the previous
                ' run's views.
                clsQSTTestNET.ClearBindings(Me.BindingContext, New DataGridView() {grdStats, grdResultParams, grdResults})
                grdResults.DataSource = ndRst.Data.DefaultView
                ' Missing stats columns are cloned from column 1's cell template, so grdStats must
                ' already have at least two columns. Columns it already has are kept.
                If grdStats.Columns.Count < ndRst.Results.Columns.Count Then
                    Dim nmem As Integer = grdStats.Columns.Count
                    For idx = nmem To ndRst.Results.Columns.Count - 1
                        Dim colnm As String = ndRst.Results.Columns(idx).ColumnName
                        grdStats.Columns.Add(New DataGridViewColumn(grdStats.Columns(1).CellTemplate) With {.HeaderText = colnm, .DataPropertyName = colnm})
                    Next
                End If
                grdStats.DataSource = ndRst.Results.DefaultView
                ' The parameters must be a List of key/value pairs; another type makes CType
                ' throw, and the Catch reports it.
                grdResultParams.DataSource = New System.ComponentModel.BindingList(Of KeyValuePair(Of String, Object))(CType(ndRst.Parameters, List(Of KeyValuePair(Of String, Object))))
                TestGradeTypeBindingSource.DataSource = ndRst.Grades
                TestGradeTypeBindingSource.ResetBindings(False)

                ' The chart then shows every run in the list, not only the first one bound to the
                ' grids.
                ShowSubsets(rsList)
            Else
                grdResults.DataSource = Nothing
                grdStats.DataSource = Nothing
                grdResultParams.DataSource = Nothing
                TestGradeTypeBindingSource.DataSource = Nothing
            End If
        Catch ex As Exception
            ExceptionHandler("DisplayResults", ex, errmodid)
        End Try

    End Sub

    Private Sub ShowSubsets(ByVal rslist As Integer())
        Dim ndMin As Integer = 0
        Dim rIdx, cIdx, myPts As Integer
        Try
            grf3d.PeData.RandomSubsetsToGraph.Item(-1) = 0
            ' Rebuilds only after new subsets were added with older runs present, and only when
            ' more than two runs are shown or the first shown is not the newest.
            If NumberOfPointsChanged And (UBound(rslist) > 1 OrElse (rslist(0) <> 0)) Then
                'if run in opposite order can cause photos to look different, only solution add stable option
                myPts = grf3d.PeData.Points
                grf3d.PeData.X.Clear()
                grf3d.PeData.Y.Clear()
                grf3d.PeData.Points = myPts
                For rsIdx = 0 To OwnerTest.colResults.Count - 1
                    AddDataCycle(rsIdx + 1)
                Next
                NumberOfPointsChanged = False
            End If

            For rIdx = 0 To UBound(rslist)
                '' ndiam used to reverse dispay so that oldest test click on is behind.
                Dim ndRst As Integer = OwnerTest.colResults.Count - (rslist(rIdx) + 1)
                For cIdx = 0 To 3 - 1
                    ' Three subsets per run are listed from entry 0 upward, so this list replaces
                    ' whatever AddDataCycle selected.
                    grf3d.PeData.RandomSubsetsToGraph.Item(ndMin) = 3 * ndRst + cIdx
                    ndMin += 1
                Next
            Next
            grf3d.PeFunction.ReinitializeResetImage()
            grf3d.Invalidate()
            grfDataRefreshed = False
            grfDigitizer.PeFunction.ReinitializeResetImage()
            grfDigitizer.Invalidate()
        Catch ex As Exception
            ExceptionHandler("ShowSubsets", ex, errmodid)
        End Try
    End Sub

    Public Sub DisplayInfo()
        ' The results grid follows this binding source, and its row order is the colResults order,
        ' newest first.
        ClsTestResultBindingSource.DataSource = OwnerTest.colResults
        ClsTestResultBindingSource.ResetBindings(False)
        If OwnerTest.colResults.Count > 0 Then
            With OwnerTest.colResults(0)
                ' Subtitles describe the newest run only, whichever rows are later selected.
                grfDigitizer.PeString.SubTitle = "ID=" & .PartID & " Hd=" & .Head & " DR=" & .DataReference
                grf3d.PeString.SubTitle = "ID=" & .PartID & " Hd=" & .Head & " DR=" & .DataReference
            End With
        End If
    End Sub
    Public Sub ClearResults(Optional ByVal DoRefreshMenu As Boolean = False)
        Try
            '   Clear out Data from Graphs
            With Me.grfDigitizer
                ' Both charts go back to one zero point. They are only redrawn when DoRefreshMenu
                ' is set; otherwise they repaint on the next invalidate.
                .PeData.Subsets = 1
                .PeData.Points = 1
                .PeData.X(0, -1) = 0
                .PeData.Y(0, -1) = 0
                If DoRefreshMenu Then
                    .PeFunction.ReinitializeResetImage()
                    .Refresh()
                End If
            End With

            With Me.grf3d
                .PeData.Subsets = 1
                .PeData.Points = 1
                .PeData.X(0, -1) = 0
                .PeData.Y(0, -1) = 0
                If DoRefreshMenu Then
                    .PeFunction.ReinitializeResetImage()
                    .Refresh()
                End If
            End With
            DisplayInfo()
            ' With the default index 0 and no runs left, DisplayResults clears the grids.
            DisplayResults()
            ' The arrays are empty now, so ShowSubsets has nothing to rebuild.
            NumberOfPointsChanged = False
        Catch ex As Exception
            ExceptionHandler("ClearResults", ex, errmodid)
        End Try
    End Sub
    ''' <summary>
    ''' Matches AddDataCycle so the data event can pass both arguments through Invoke.
    ''' </summary>
    Delegate Sub dNewDataPoint(ByVal ColResultsCount As Integer, ByVal CycleNum As Integer)
    ''' <summary>
    ''' ColResultsCount counts from the oldest run: 1 is the oldest and colResults.Count is the
    ''' newest. CycleNum of 1 or more adds one sweep point, and the default -1 reloads every point
    ''' of that run.
    ''' </summary>
    Public Sub AddDataCycle(ByVal ColResultsCount As Integer, Optional ByVal CycleNum As Integer = -1)
        '-----------------------------------------------------------------------------------
        'Purpose: Adds the current Subset data to the Sweep Plot.
        '-----------------------------------------------------------------------------------
        Dim ndRst As Integer = OwnerTest.colResults.Count - ColResultsCount
        ' colResults holds the newest run at index 0, so with 3 runs, ColResultsCount 3 reads
        ' index 0 and ColResultsCount 1 reads index 2.
        Dim ridEntry As ResultNet = OwnerTest.colResults.Item(ndRst)
        Try

            With Me.grf3d
                ' Run n owns subsets 3(n-1) to 3(n-1)+2; run 3 uses 6, 7 and 8.
                Dim ndSubCurrBase As Integer = (ColResultsCount - 1) * 3
                ' The subset count grows to fit this run's group. Touching the last group while
                ' other runs exist flags ShowSubsets to rebuild all runs.
                If (ndSubCurrBase + 3) >= .PeData.Subsets Then
                    .PeData.Subsets = ndSubCurrBase + 3

                    'you need to keep adding data points (connections between subsets)
                    NumberOfPointsChanged = OwnerTest.colResults.Count > 1
                End If

                If CycleNum >= 1 Then

                    ' Points only grow, so a longer run widens every subset and shorter runs keep
                    ' their earlier point count.
                    If .PeData.Points < CycleNum Then .PeData.Points = CycleNum

                    ' Results row 0 holds the field (X); rows 1, 2 and 3 hold the three noise
                    ' series. Cycle k is in column 7 + k, so cycle 1 is column 8.
                    .PeData.X(ndSubCurrBase, CycleNum - 1) = CSng(ridEntry.Results.Rows(0).Item(7 + CycleNum)) ' Add Point

                    .PeData.Y(ndSubCurrBase, CycleNum - 1) = CSng(ridEntry.Results.Rows(1).Item(7 + CycleNum)) ' Add Point

                    .PeData.X(ndSubCurrBase + 1, CycleNum - 1) = CSng(ridEntry.Results.Rows(0).Item(7 + CycleNum)) ' Add Point

                    .PeData.Y(ndSubCurrBase + 1, CycleNum - 1) = CSng(ridEntry.Results.Rows(2).Item(7 + CycleNum)) ' Add Point

                    .PeData.X(ndSubCurrBase + 2, CycleNum - 1) = CSng(ridEntry.Results.Rows(0).Item(7 + CycleNum)) ' Add Point

                    .PeData.Y(ndSubCurrBase + 2, CycleNum - 1) = CSng(ridEntry.Results.Rows(3).Item(7 + CycleNum)) ' Add Point

                Else
                    Dim ptCnt As Integer = 0
                    ' The full reload walks every column from 8 on, so point index = column - 8,
                    ' matching the single-cycle mapping.
                    For ptCnt = 8 To ridEntry.Results.Columns.Count - 1
                        .PeData.X(ndSubCurrBase, ptCnt - 8) = CSng(ridEntry.Results.Rows(0).Item(ptCnt)) ' Add Point

                        .PeData.Y(ndSubCurrBase, ptCnt - 8) = CSng(ridEntry.Results.Rows(1).Item(ptCnt)) ' Add Point

                        .PeData.X(ndSubCurrBase + 1, ptCnt - 8) = CSng(ridEntry.Results.Rows(0).Item(ptCnt)) ' Add Point

                        .PeData.Y(ndSubCurrBase + 1, ptCnt - 8) = CSng(ridEntry.Results.Rows(2).Item(ptCnt)) ' Add Point

                        .PeData.X(ndSubCurrBase + 2, ptCnt - 8) = CSng(ridEntry.Results.Rows(0).Item(ptCnt)) ' Add Point

                        .PeData.Y(ndSubCurrBase + 2, ptCnt - 8) = CSng(ridEntry.Results.Rows(3).Item(ptCnt)) ' Add Point


                    Next ptCnt
                End If

                ' Define Subset Labels
                .PeString.SubsetLabels.Item(ndSubCurrBase) = CStr(ridEntry.Results.Rows(1).Item(0))
                .PeString.SubsetLabels.Item(ndSubCurrBase + 1) = CStr(ridEntry.Results.Rows(2).Item(0))
                .PeString.SubsetLabels.Item(ndSubCurrBase + 2) = CStr(ridEntry.Results.Rows(3).Item(0))
                Dim clrtmp As Color
                Dim ltype As Integer
                ' Count - ndRst equals ColResultsCount, so colors follow the run's position from
                ' the oldest, as in the legend.
                OwnerTest.GetSeriesColor(OwnerTest.colResults.Count - ndRst, 1, clrtmp, ltype)
                .PePlot.SubsetLineTypes(ndSubCurrBase) = ltype
                .PePlot.SubsetColors(ndSubCurrBase) = clrtmp

                OwnerTest.GetSeriesColor(OwnerTest.colResults.Count - ndRst, 2, clrtmp, ltype)
                .PePlot.SubsetLineTypes(ndSubCurrBase + 1) = ltype
                .PePlot.SubsetColors(ndSubCurrBase + 1) = clrtmp

                OwnerTest.GetSeriesColor(OwnerTest.colResults.Count - ndRst, 3, clrtmp, ltype)
                .PePlot.SubsetLineTypes(ndSubCurrBase + 2) = CType(ltype, LineType)
                .PePlot.SubsetColors(ndSubCurrBase + 2) = clrtmp

                ' Only the run just added is shown until ShowSubsets chooses other runs.
                .PeData.RandomSubsetsToGraph.Item(0) = ndSubCurrBase
                .PeData.RandomSubsetsToGraph.Item(1) = ndSubCurrBase + 1
                .PeData.RandomSubsetsToGraph.Item(2) = ndSubCurrBase + 2

                .PeFunction.ReinitializeResetImage()
                .Invalidate()
                grfDataRefreshed = False
            End With
        Catch ex As Exception
            ExceptionHandler("AddSubset ", ex, errmodid)
        End Try

    End Sub

    '**************************************************
    'Entry point for logging to CSV and CWData database
    '**************************************************
    Private Sub OwnerTest_LogDigitizerPlots(ByRef rslt As ResultNet) Handles OwnerTest.LogDigitizerPlots
        '-----------------------------------------------------------------------------------
        '  Entry point for logging to CSV and CWData database
        '  Main digitizer log point called whenever we the plots need to
        '  log data.
        '-----------------------------------------------------------------------------------

        If QST.OptionsParameters.LogPlots AndAlso QST.OptionsParameters.IsTestAvailbleForPlotLogging(QST.QuasiParameters.TestListLegacy.Item(OwnerTestKey)) Then
            Try
                'Set flag for testing during export of digitizer
                loggingDigitizer = True
                'Loop for each digitizer shot.
                Dim i As Short = 0
                ' Logs min(NumPlots, rows in rslt.Data) shots; NumPlots 3 with 10 rows logs shots
                ' 0, 1 and 2.
                While i <= OwnerTest.NumPlots - 1 And i < rslt.Data.Rows.Count
                    'Load in the data for one digitizer shot
                    showDigitizer(i)
                    'Log CSV file.
                    QST.QuasiParameters.LogCSVPlotNET(OwnerTest, QST.QuasiParameters.CurrentDataReference & "[" & CStr(i) & "]")
                    i += 1S
                End While

            Catch ex As Exception
                ExceptionHandler("LogPlots", ex, errmodid)
            Finally
                'Reset loggingDigitizer to allow production measurements to work properly
                loggingDigitizer = False
            End Try
        End If

    End Sub

    'This is the function that could be eliminated if this would be done in the backgound thread from the ResultCollection directly.
    Private Sub OwnerTest_ResultsCleared(ByVal DoRefreshMenu As Boolean) Handles OwnerTest.ResultsCleared
        ' Invoke is synchronous, so the worker thread waits until the UI has cleared.
        Me.Invoke(ptrClearResults, New Object() {DoRefreshMenu})
    End Sub
    Private Sub OwnerTest_NewDataAvailable(ByVal ColResultsCount As Short, ByVal CycleNum As Short, ByVal PointsPerSubset As Short, ByVal subsnum As Integer) Handles OwnerTest.NewDataAvailable
        ' Only the run position and cycle are passed on; the point count and subset number from
        ' the event are not used.
        Me.Invoke(ptrNewDataPoint, New Object() {ColResultsCount, CycleNum})
    End Sub
    Private Sub OwnerTest_NewInfoAvailable() Handles OwnerTest.NewInfoAvailable
        Me.Invoke(ptrDisplayInfo)
    End Sub
    Private Sub OwnerTest_NewResultsAvailable(ByVal rsList() As Integer) Handles OwnerTest.NewResultsAvailable
        Me.Invoke(ptrDisplayResult, New Object() {rsList})
    End Sub

#End Region

    Private Sub sldSpeed_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sldSpeed.ValueChanged
        Try
            ' The slider value is used as milliseconds for both the timer and the stored delay.
            Timer1.Interval = sldSpeed.Value
            OwnerTest.SlideDelay = sldSpeed.Value
        Catch ex As Exception
            ExceptionHandler("sldSpeedChange", ex, errmodid)
        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        Try
            ' Steps to the next waveform row and wraps to row 0 after the last; with 5 rows, row 4
            ' goes to row 0.
            If grdResults.CurrentCell.RowIndex < grdResults.RowCount - 1 Then
                grdResults.CurrentCell = grdResults.Rows(grdResults.CurrentCell.RowIndex + 1).Cells(0)
            Else
                grdResults.CurrentCell = grdResults.Rows(0).Cells(0)
            End If
        Catch ex As Exception
            ' Any failure, such as having no current cell, stops the slideshow timer.
            Timer1.Enabled = False
        End Try
    End Sub

    Private Sub grdResults_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles grdResults.CurrentCellChanged
        ' showDigitizer always reads the newest run. A waveform is drawn only when the selected
        ' info row is that run; otherwise the chart drops to one placeholder point with X = -1.
        If (grdResults.CurrentCell Is Nothing OrElse OwnerTest.colResults.Count = 0 OrElse grdInfo.CurrentRow Is Nothing OrElse grdInfo.CurrentRow.DataBoundItem IsNot OwnerTest.colResults(0)) Then
            grfDigitizer.PeData.Points = 1
            grfDigitizer.PeData.Subsets = 1
            grfDigitizer.PeData.X(0, 0) = -1
            grfDigitizer.PeFunction.ReinitializeResetImage()
            grfDigitizer.Invalidate()
            Exit Sub
        End If
        Me.showDigitizer(grdResults.CurrentCell.RowIndex)
    End Sub

    Private Sub cmdSlideshow_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSlideshow.CheckedChanged
        Try
            Timer1.Interval = sldSpeed.Value
            If cmdSlideshow.Checked Then
                cmdSlideshow.Text = "Stop Slideshow"
                ' Switches to the tabs that show the digitizer chart and waveform grid. Single
                ' selection keeps the stepping current cell as the only highlighted row.
                TabControl1.SelectTab(0)
                Me.tbResults.SelectTab(1)
                grdResults.MultiSelect = False
                Timer1.Enabled = True
            Else
                Timer1.Enabled = False
                grdResults.MultiSelect = True
                cmdSlideshow.Text = "Start Slideshow"
            End If
        Catch ex As Exception
            ExceptionHandler("cmdSlideShow", ex, errmodid)
        End Try
    End Sub
    Private Sub showDigitizer(ByVal ridx As Integer)
        Dim seriesX As New List(Of Single)
        Dim seriesY As New List(Of Single)
        Dim intField, intFreq, intPeak As Single
        ' The waveform always comes from the newest run's Data table, whatever run is selected.
        Dim rstData As DataTable = OwnerTest.colResults(0).Data
        Dim dr As DataRow = rstData.Rows(ridx)
        With rstData
            Dim hdr As DataRow = .Rows(0)
            ' Columns 0 to 2 give the field, time and peak shown in the subtitle.
            intField = CSng(.Rows(ridx).Item(0))
            intFreq = CSng(.Rows(ridx).Item(1))
            intPeak = CSng(.Rows(ridx).Item(2))
            ' Samples start at column 5. Each column caption is parsed as the X value and the row
            ' cell as Y, so 105 columns give 100 points.
            For i As Integer = 5 To .Columns.Count - 1
                seriesX.Add(CSng(.Columns(i).Caption))
                seriesY.Add(CSng(dr.Item(i)))
            Next
        End With

        With Me.grfDigitizer
            .PeData.Points = seriesX.Count
            .PeData.Subsets = 1
            'Because of the thread trying to access different buffers
            'for x and y the data was from different scopes so a conversion was
            'applied when it should not have been.  This code will prevent this from happening.
            Gigasoft.ProEssentials.Api.PEvsetEx(.PeSpecial.HObject, 2135, 0, seriesX.Count, seriesX.ToArray, 0)
            Gigasoft.ProEssentials.Api.PEvsetEx(.PeSpecial.HObject, 2140, 0, seriesX.Count, seriesY.ToArray, 0)
            .PeString.SubTitle = "Field (Oe): " & CStr(intField) & " Time (us): " & CStr(intFreq) & " Peak (uV): " & CStr(intPeak)

            ' Only subset 0 exists after the reset above, so it is the one shown.
            .PeData.RandomSubsetsToGraph.Item(0) = 0
            .PeFunction.ReinitializeResetImage()
            .Invalidate()

        End With
    End Sub

    Private Sub grdStats_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdStats.CellContentClick

    End Sub

    Private Sub grdResults_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdResults.CellContentClick

    End Sub
#End Region
End Class
