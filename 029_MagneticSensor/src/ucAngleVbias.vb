' Settings and chart form for a test that plots amplitude against angle. Text boxes, combos and
' check boxes write straight into the clsAngleVBias held in OwnerTest, and Load copies its
' restored values back into them. Load does nothing until RunTimeInit has set OwnerTest and built
' a second, polar chart beside the base class's line chart. While UsePolar is set, the overridden
' new-data, clear, show-subset and chart-image hooks go to the polar versions, marshalled onto the
' UI thread through the three delegate fields; otherwise they fall through to the base class.
' AddSubsetPolar and ShowSubsets share SubsetRsltCrossRef, NumberOfPointsChanged and the running
' polar minimum and maximum.
Imports Quasi97

Public Class ucAngleVBias
    Inherits ucGenericTestForm

#Region "Error ID (for logging) and reference to Device Under test (DUT)"
    ''' <summary>
    ''' Prefix passed with each method name to ExceptionHandler, so logged errors name this control.
    ''' </summary>
    Const ErrModID As String = "ucAngleVbias: "
    ''' <summary>
    ''' Set in RunTimeInit from the test passed in, and set to Nothing on dispose after its
    ''' parameters are stored; every handler reads and writes settings through it.
    ''' </summary>
    Public OwnerTest As clsAngleVBias
#End Region

#Region "Common Result Handling for TestResultProperties (managing and recording results)"
    ''' <summary>
    ''' Declared WithEvents so the editor's Disposed event reaches ucResultDefinition_Disposed,
    ''' which re-registers the result names once the editor closes.
    ''' </summary>
    WithEvents resDef As ucResultDefinition
#End Region

    ''' <summary>
    ''' These delegates let worker-thread callbacks reach the polar chart: BeginInvoke posts new
    ''' data and clearing without waiting, while chart images use Invoke because a value must come
    ''' back.
    ''' </summary>
    Private ptrNewDataPolar As New clsQSTTestNET.dNewData(AddressOf AddSubsetPolar)
    Private ptrResultsCleared As New clsQSTTestNET.dClearResults(AddressOf ClearPolar)
    Private ptrGetPolarChart As New iQSTUserControl.dGetChart(AddressOf GetChartPolar)

    ''' <summary>
    ''' Running Y range of all polar data since the last clear; starting from +1e99 and -1e99 means
    ''' the first subset always replaces both values and sets the manual axis limits.
    ''' </summary>
    Private myPolarMin As Double
    Private mypolarMax As Double

#Region "Form Layout Handling"
    ''' <summary>
    ''' The label names the axis that ofsfldAxis gives for the current plane, and plane selection is
    ''' enabled only when FieldSplit's custom "ZAvailable" value converts to True, with the label
    ''' following the combo's state.
    ''' </summary>
    Private Sub ShowOfsFld()
        lblOffsFld.Text = ofsfldAxis(OwnerTest.SweepPlane).ToString + " Offset Field (Oe)"
        cmbSweepPlane.Enabled = CBool(FieldSplit.GetCustom("ZAvailable", Nothing))
        lblSweepPlane.Enabled = cmbSweepPlane.Enabled
    End Sub
    ''' <summary>
    ''' Clamps the field and the offset field to what the current sweep plane allows. Both text
    ''' boxes are read as 0 when they are empty or hold no number.
    ''' </summary>
    Private Sub CheckField()
        Dim val As Single
        Dim stupVal As Single
        Single.TryParse(txtField.Text, stupVal)
        ' check that the test field is allowed given the Sweep Plane choosen
        If Not ValidateSweepPlaneField(OwnerTest.SweepPlane, stupVal, val) Then
            ' val receives the allowed value only when validation fails, so the box is rewritten
            ' only then and in-range entries keep the text as typed.
            txtField.Text = val.ToString
        End If
        ' check that the OffsetField is allowed given the Sweep Plane choosen
        Single.TryParse(txtOffsFld.Text, stupVal)
        ' stupVal is reused for the offset entry, which is checked against the axis for the plane
        ' rather than against the plane itself.
        If Not ValidateOffsetField(ofsfldAxis(OwnerTest.SweepPlane), stupVal, val) Then
            txtOffsFld.Text = val.ToString
        End If
    End Sub

#End Region

#Region "Default chart handling of Polar charts"
    ''' <summary>
    ''' Image for export; falls back to the base line chart when the polar view is off.
    ''' </summary>
    Public Function GetChartPolar(ByVal SizeXmm As Integer, ByVal SizeYmm As Integer) As Image
        If OwnerTest.UsePolar = False Then
            Return MyBase.GetChart(SizeXmm, SizeYmm)
        Else
            ' Lets pending window messages, including updates queued by BeginInvoke, run first so
            ' the export shows current data.
            System.Windows.Forms.Application.DoEvents()
            ' Both sizes are multiplied by 100 before export, e.g. a 120 × 80 mm request is passed
            ' as 12000 × 8000.
            Dim memstrm As System.IO.MemoryStream = grfPolar.PeFunction.Image.EmfToStream(100 * SizeXmm, 100 * SizeYmm, CType(0, Gigasoft.ProEssentials.Enums.EmfType), CType(1, Gigasoft.ProEssentials.Enums.EmfDC), True)
            ' Image.FromStream needs its stream to stay open for the image's lifetime, so the
            ' bytes are copied into a new stream that stays open while memstrm is closed.
            Dim img As Image = Image.FromStream(New System.IO.MemoryStream(memstrm.ToArray()))
            memstrm.Close()
            Return img
        End If
    End Function
    Public Overrides Function GetChart(ByVal SizeXmm As Integer, ByVal SizeYmm As Integer) As Image
        ' Callers may be on a worker thread; Invoke blocks until the UI thread has built the
        ' image, so it can be returned.
        If InvokeRequired Then
            Return DirectCast(Invoke(ptrGetPolarChart, SizeXmm, SizeYmm), Image)
        Else
            Return GetChartPolar(SizeXmm, SizeYmm)
        End If
    End Function

    ''' <summary>
    ''' In polar mode clearing is only posted, so this returns before the chart is actually cleared.
    ''' </summary>
    Protected Overrides Sub OnResultsCleared(ByVal doRefreshMenu As Boolean)
        If OwnerTest.UsePolar = True Then
            BeginInvoke(ptrResultsCleared, doRefreshMenu)
        Else
            MyBase.OnResultsCleared(doRefreshMenu)
        End If
    End Sub
    ''' <summary>
    ''' Leaves the polar chart with one subset of one point at zero and an empty SubsetRsltCrossRef,
    ''' so the next AddSubsetPolar starts its first result block at subset 0. Redrawing and the info
    ''' and results refresh happen only when DoRefreshMenu is set.
    ''' </summary>
    Public Sub ClearPolar(Optional ByVal DoRefreshMenu As Boolean = False)
        Dim grf As Gigasoft.ProEssentials.Pepso

        SubsetRsltCrossRef.Clear()
        myPolarMin = 1.0E+99
        mypolarMax = -1.0E+99
        Me.grfPolar.PeData.Subsets = 1
        Me.grfPolar.PeData.Points = 1
        Me.grfPolar.PeData.X(0, -1) = 0
        Me.grfPolar.PeData.Y(0, -1) = 0
        If DoRefreshMenu Then
            grf = grfPolar
            grf.PeFunction.ReinitializeResetImage()
            grf.Invalidate()
            grfDataRefreshed = False
            DisplayInfo()
            DisplayResults(Nothing)
        End If
        ' The chart no longer holds data that would need rewriting at a new point count.
        NumberOfPointsChanged = False
    End Sub
    ''' <summary>
    ''' Arguments are passed unchanged to AddSubsetPolar, which runs later on the UI thread.
    ''' </summary>
    Protected Overrides Sub onNewDataAvailable(ByVal ColResultsCount As Integer, ByVal colidx As Integer, ByVal DataPointNum As Integer, ByVal subsnum As Integer)
        If OwnerTest.UsePolar Then
            BeginInvoke(ptrNewDataPolar, ColResultsCount, colidx, DataPointNum, subsnum)
        Else
            MyBase.onNewDataAvailable(ColResultsCount, colidx, DataPointNum, subsnum)
        End If
    End Sub

    ''' <summary>
    ''' rslist holds indices into colResults; the subtitle comes from the last result processed.
    ''' </summary>
    Protected Overrides Sub ShowSubsets(ByVal rslist() As Integer)
        If Not OwnerTest.UsePolar Then
            MyBase.ShowSubsets(rslist)
            Return
        End If

        Dim j As Integer
        Dim rs As Integer
        Dim cnt As Integer
        Dim rneti As Quasi97.ResultNet = Nothing
        cnt = 0

        Try
            '----- Make sure not to enable the Analysis Subset  -----
            grfPolar.PeData.RandomSubsetsToGraph(-1) = 0

            '----- Removed No Analysis Subset Data, Add all Data points at once not appending -----
            Dim nmbrpnts As Integer

            ' Rewrites every result only when the point count grew while another result existed
            ' and the request is not just result 0: rslist {0} skips it, while {2} or {0, 1} runs
            ' it.
            If NumberOfPointsChanged And (rslist.GetUpperBound(0) > 0 OrElse rslist(0) <> 0) Then
                ' The new point count is read from the line chart grfdata, not from the polar
                ' chart.
                nmbrpnts = grfdata.PeData.Points
                grfPolar.PeData.Subsets = 1
                grfPolar.PeData.X.Clear()
                grfPolar.PeData.Y.Clear()
                grfPolar.PeData.Points = nmbrpnts
                For rs = 0 To OwnerTest.colResults.Count - 1
                    rneti = OwnerTest.colResults(rs)
                    For j = 1 To rneti.Data.Columns.Count - 1
                        ' Every result, numbered from 1, and every data column after column 0 is
                        ' passed to AddSubset again so each block is rewritten at the new point
                        ' stride.
                        AddSubset(rs + 1, j, -1, -1)
                    Next j
                Next rs
                NumberOfPointsChanged = False
            End If

            ' Each requested result is matched to every subset j whose cross-reference entry is
            ' that result, and matches fill graph slots 0, 1, 2 and so on in order; e.g. with
            ' results in subsets 0–1 and 2–3, rslist {1} puts subsets 2 and 3 in slots 0 and 1.
            For i As Integer = 0 To rslist.GetUpperBound(0)
                rneti = OwnerTest.colResults(rslist(i))
                For j = 0 To SubsetRsltCrossRef.Count - 1
                    If SubsetRsltCrossRef(j) Is rneti Then
                        grfPolar.PeData.RandomSubsetsToGraph(cnt) = j
                        cnt += 1
                    End If
                Next
            Next i

            ' Nothing here means no result was looked up, so the subtitle shows a dash.
            If rneti Is Nothing Then
                grfPolar.PeString.SubTitle = "-"
            Else
                With rneti
                    grfPolar.PeString.SubTitle = "ID=" & .PartID & " Hd=" & .Head & " DR=" & .DataReference
                End With
            End If

            grfPolar.PeFunction.ReinitializeResetImage()
            grfPolar.Invalidate()
            grfDataRefreshed = False
        Catch e As Exception
            ExceptionHandler("ShowSubsets", e, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' ColResultsCount counts back from the end of colResults: with 5 results and ColResultsCount
    ''' 1, rsltIdx is 4, the newest. Column 0 supplies the X values and column colIDX the Y values.
    ''' </summary>
    Public Sub AddSubsetPolar(ByVal ColResultsCount As Integer, ByVal colIDX As Integer, ByVal DataPointNum As Integer, ByVal subsnum As Integer)
        Dim grf As Gigasoft.ProEssentials.Pepso
        Dim rsltIdx As Integer = OwnerTest.colResults.Count - ColResultsCount
        Dim rneti As Quasi97.ResultNet = OwnerTest.colResults(rsltIdx)
        Dim pointsX As Single()
        Dim pointsY As Single()
        Dim resultssubs As Integer
        Dim dataMin, dataMax As Double

        Try
            grf = grfPolar
            pointsX = rneti.GetDataColumn(0)
            pointsY = rneti.GetDataColumn(colIDX)

            ' A negative subsnum gives one slot per data column: column 1 goes to slot 0 and
            ' column 2 to slot 1.
            If subsnum < 0 Then subsnum = colIDX - 1
            Dim rslt As Integer = -1
            rslt = SubsetRsltCrossRef.FindIndex(Function(r) r Is rneti)
            ' A result not yet on the chart starts a new block, at subset 0 on an empty chart and
            ' otherwise at the current Subsets count, just past the last used subset.
            If rslt < 0 Then
                If SubsetRsltCrossRef.Count = 0 Then
                    rslt = 0
                Else
                    rslt = grf.PeData.Subsets
                End If
                SubsetRsltCrossRef.Add(rneti)
                grf.PeData.RandomSubsetsToGraph(-1) = 0
            End If

            '----- Determine if NumberOfData Points have changed -----
            If grfPolar.PeData.Points < pointsX.GetUpperBound(0) + 1 Then
                ' Tells ShowSubsets that earlier results were written at the smaller stride and
                ' need rewriting, which matters only when more than one result exists.
                NumberOfPointsChanged = OwnerTest.colResults.Count > 1
                grf.PeData.Points = pointsX.GetUpperBound(0) + 1
            End If

            '----- Increase No Subsets if greater than existing -----
            '----- Actual value of new subsets is LastSubset Usage + number of columns to graph minus analysis sub + 1 -----
            resultssubs = rslt + subsnum
            ' Worked case: the first result's column 2 gives rslt 0 and subsnum 1, so resultssubs
            ' is 1 and Subsets grows to 2.
            If (resultssubs >= grf.PeData.Subsets) Then grf.PeData.Subsets = resultssubs + 1
            ' Keeps one cross-reference entry per subset, so entry j names the result held in
            ' subset j, which ShowSubsets relies on; after columns 1 and 2 of the first result the
            ' list holds that result twice, and the next result starts at subset 2.
            If resultssubs >= SubsetRsltCrossRef.Count Then SubsetRsltCrossRef.Add(rneti)
            ' dataMax and dataMin receive the range of this column's Y values.
            gFrCW.MaxMin1D(pointsY, dataMax, 0, dataMin, 0, 0, -1)
            If dataMin < myPolarMin Then
                myPolarMin = dataMin
                ' Limits only widen until ClearPolar. The 5% margin is taken from the magnitude,
                ' so a minimum of -2 gives -2.1 and a minimum of 4 gives 3.8.
                grf.PeGrid.Configure.ManualMinY = myPolarMin - Math.Abs(myPolarMin) * 0.05
            End If
            If dataMax > mypolarMax Then
                mypolarMax = dataMax
                ' A maximum of 10 gives 10.5; these manual limits apply because RunTimeInit sets
                ' the polar Y scale control to MinMax.
                grf.PeGrid.Configure.ManualMaxY = mypolarMax * 1.05
            End If

            '----- Transfer data from the arrays to the graph subset -----
            Gigasoft.ProEssentials.Api.PEvsetEx(grf.PeSpecial.HObject, 2135,
                        grf.PeData.Points * resultssubs, pointsX.GetUpperBound(0) + 1, pointsX, 0)
            ' Both arrays start at position Points × resultssubs, one block of Points values per
            ' subset; with 361 points, subset 2 starts at 722, which is why a larger point count
            ' forces earlier blocks to be rewritten.
            Gigasoft.ProEssentials.Api.PEvsetEx(grf.PeSpecial.HObject, 2140,
                        grf.PeData.Points * resultssubs, pointsY.GetUpperBound(0) + 1, pointsY, 0)


            ' The legend label is the data column's name.
            grf.PeString.SubsetLabels(resultssubs) = rneti.Data.Columns(colIDX).ColumnName

            Dim PlotColor As System.Drawing.Color
            Dim LineType As Integer
            ' Count - rsltIdx equals ColResultsCount, so colour and line type depend on the
            ' result's position counted from the newest and on the column.
            OwnerTest.GetSeriesColor(OwnerTest.colResults.Count - rsltIdx, colIDX, PlotColor, LineType)
            grf.PePlot.SubsetLineTypes(resultssubs) = CType(LineType, Gigasoft.ProEssentials.Enums.LineType)
            grf.PePlot.SubsetColors(resultssubs) = PlotColor

            ' The new subset takes its column's graph slot, replacing whatever that slot showed.
            grf.PeData.RandomSubsetsToGraph(subsnum) = resultssubs
            grf.PeFunction.ReinitializeResetImage()
            grf.Invalidate()
            grfDataRefreshed = False
        Catch e As Exception
            ExceptionHandler("AddSubset", e, ErrModID)
        End Try

    End Sub
#End Region

#Region "Control Management"

    ''' <summary>
    ''' Runs whenever the result-definition editor is disposed, including when CustomizeResults
    ''' closes it: the button shows whether non-default results are selected, and the test
    ''' re-registers its result names.
    ''' </summary>
    Private Sub ucResultDefinition_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles resDef.Disposed
        Me.cmdDefineResults.Checked = Not Me.OwnerTest.ResultDefs.DefaultSelected
        Me.OwnerTest.ResultDefs.RegisterResults(Me.OwnerTest.colResultNames)
        Me.resDef = Nothing
    End Sub
    Private Sub CustomizeResults(ByVal sender As Object, ByVal e As EventArgs)
        ' When tab page 0 holds a single control the editor is closed, so each call toggles it
        ' open or shut.
        Dim ctlpages As Control.ControlCollection = tbResults.TabPages(0).Controls
        If ctlpages.Count = 1 Then
            resDef = New ucResultDefinition
            resDef.ownerObj = Me.OwnerTest.ResultDefs
            ctlpages.Add(resDef)
            ' BringToFront moves the editor to index 0 of the collection, which is why the closing
            ' branch removes index 0.
            ctlpages(1).Dock = DockStyle.Fill
            ctlpages(1).BringToFront()
        Else
            ctlpages.RemoveAt(0)
            ' Disposing raises resDef.Disposed, so the results are re-registered and the field
            ' cleared before the line below runs.
            If Not resDef Is Nothing Then resDef.Dispose()
            resDef = Nothing
        End If
    End Sub


    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        Dim grf As Gigasoft.ProEssentials.Pesgo
        Dim oldTableLayoutPnl As TableLayoutPanel
        Dim pnl As Panel
        Dim LineType As Integer
        Dim PlotColor As System.Drawing.Color
        Dim PolarLineType As Integer
        Dim PolarColor As System.Drawing.Color
        Try
            MyBase.RunTimeInit(OwnerTestptr)

            'keep reference for property manipulations
            OwnerTestKey = OwnerTestptr.Key
            ' The cast throws for any test that is not a clsAngleVBias; the exception is logged by
            ' the handler below.
            OwnerTest = DirectCast(OwnerTestptr, clsAngleVBias)

            'handle statistics
            OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions()

            ' pnlParameters is moved by InitDefaultTestForm into the top half of the parameter and
            ' result splitter.
            pnl = Me.pnlParameters
            'put edit controls inside Panel
            InitDefaultTestForm(pnl)
            'set pnlparameter with correct info:
            Me.pnlParameters = pnl

            'add Customize Results to ContextMenu
            contextMenuParams.Items.Add("Customize Results", Nothing, AddressOf CustomizeResults)

            grf = Me.grfdata

            With grf.PeString
                .XAxisLabel = "Angle (deg)"
                .YAxisLabel = "Amplitude"
            End With

            ' Set Plot Method
            OwnerTest.GetSeriesColor(1, 1, PlotColor, LineType)

            With grf.PePlot
                .Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Line
                .PointSize = Gigasoft.ProEssentials.Enums.PointSize.Micro
            End With

            ' Both axes of the line chart autoscale with padding 5; only the polar chart uses the
            ' manual Y limits.
            With grf.PeGrid
                .Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
                .Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
                .Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
                .Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            End With

            grf.PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
            grf.PeGrid.Configure.AutoMinMaxPadding = 5

            grf.PeConfigure.PrepareImages = True
            grf.PeUserInterface.Cursor.PromptTracking = True
            grf.PeUserInterface.Cursor.PromptStyle = Gigasoft.ProEssentials.Enums.CursorPromptStyle.XYValues

            grf.PeData.SubsetByPoint = True
            ' Points holding -9999 in X or -1e10 in Y are treated as missing by the chart.
            grf.PeData.NullDataValueX = -9999
            grf.PeData.NullDataValue = -1.0E+10

            grf.PeData.Points = 1
            grf.PeData.Subsets = 1

            'custom legend for Analysis Subset
            grf.PeLegend.AnnotationText(0) = "Foward"
            ' The two legend entries, labelled "Foward" and "Reverse", take the colour and line
            ' type GetSeriesColor gives columns 1 and 2 of the newest result, matching how
            ' AddSubsetPolar colours those series.
            OwnerTest.GetSeriesColor(1, 1, PlotColor, LineType)
            grf.PeLegend.AnnotationColor(0) = PlotColor
            grf.PeLegend.AnnotationType(0) = LineType

            grf.PeLegend.AnnotationText(1) = "Reverse"
            OwnerTest.GetSeriesColor(1, 2, PlotColor, LineType)
            grf.PeLegend.AnnotationColor(1) = PlotColor
            grf.PeLegend.AnnotationType(1) = LineType

            grf.PeAnnotation.Show = True
            grf.PePlot.Option.CurveGranularity = CType(1, Gigasoft.ProEssentials.Enums.CurveGranularity)

            grf.PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None


            ' reset Legend
            grf.PeString.MainTitle = OwnerTest.TestID + "." + OwnerTest.UserName


            grf.PeLegend.SubsetsToLegend(0) = -1

            grf.PeFunction.ReinitializeResetImage()
            grf.Invalidate()

            ' The polar chart goes into the line chart's SplitterPanel; the TableLayoutPanel at
            ' index 1 is taken out and re-added after grfPolar so the chart sits ahead of it in
            ' the collection order used for docking. Index 1 must hold a TableLayoutPanel or the
            ' cast throws.
            With DirectCast(grfdata.Parent, SplitterPanel).Controls
                oldTableLayoutPnl = DirectCast(.Item(1), TableLayoutPanel)
                .RemoveAt(1)
                .Add(grfPolar)
                grfPolar.Dock = DockStyle.Fill
                .Add(oldTableLayoutPnl)
            End With

            With grfPolar
                .PeData.SubsetByPoint = True
                .PeData.Points = 1
                .PeData.X(0, 0) = 0
                .PeData.Y(0, -1) = 0
                .PeData.Subsets = 1

                ' Method 0 is the normal view; the zoom handlers switch to 2 on zoom-in and back
                ' to 0 on zoom-out.
                .PePlot.Method = CType(0, Gigasoft.ProEssentials.Enums.PSGraphPlottingMethod)

                .PeLegend.AnnotationText(0) = "Foward"
                OwnerTest.GetSeriesColor(1, 1, PolarColor, PolarLineType)
                .PeLegend.AnnotationColor(0) = PolarColor
                .PeLegend.AnnotationType(0) = PolarLineType

                .PeLegend.AnnotationText(1) = "Reverse"
                OwnerTest.GetSeriesColor(1, 2, PolarColor, PolarLineType)
                .PeLegend.AnnotationColor(1) = PolarColor
                .PeLegend.AnnotationType(1) = PolarLineType

                .PeAnnotation.Show = True
                .PeLegend.SubsetsToLegend(0) = -1
                .PeString.SubTitle = "-"
                .PeData.NullDataValueX = -9999
                .PeData.NullDataValue = -1.0E+10
                ' MinMax makes the ManualMinY and ManualMaxY values set by AddSubsetPolar govern
                ' the Y range.
                .PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.MinMax
                .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
                ' Hides the statistics grid columns listed in StatsToHide.
                clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
            End With
        Catch exp As Exception
            ExceptionHandler("RunTimeInit", exp, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' With no panel only the parameter grid is bound. Otherwise Panel1 is emptied, the panel is
    ''' moved there from the form, and both splitters are sized from its AutoScrollMinSize plus
    ''' margins; e.g. a minimum height of 300 with 3-pixel top and bottom margins puts the splitter
    ''' at 306.
    ''' </summary>
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Panel = Nothing)
        If paramMenu Is Nothing Then
            grdTestParam.DataSource = OwnerTest.colParameters
            Return
        End If

        'pnlparamresult Top Region will is populated with param menu 
        With pnlParamResult.Panel1
            While .Controls.Count > 0
                .Controls.RemoveAt(0)
            End While
            Controls.Remove(paramMenu)
            'set the parameter panel inside the top region of the splitter panel
            .Controls.Add(paramMenu)

            'set up SplitContainer
            pnlMain.Dock = DockStyle.Fill
            pnlParamResult.SplitterDistance = paramMenu.AutoScrollMinSize.Height + paramMenu.Margin.Size.Height
            ' Example: a 1000-wide pnlMain with a minimum width of 250 plus 6 of margins puts the
            ' splitter at 744.
            pnlMain.SplitterDistance = pnlMain.Width - (paramMenu.AutoScrollMinSize.Width + paramMenu.Margin.Size.Width)
            paramMenu.Dock = DockStyle.Fill
            .AutoScroll = True
        End With

    End Sub


    ''' <summary>
    ''' Afterwards the button's checked state marks whether any stress item is enabled.
    ''' </summary>
    Private Sub btnStress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        'show form
        OwnerTest.Stress.ShowForm()
        'change checked appearance
        Me.btnStress.Checked = OwnerTest.Stress.HasEnabledStressItems
    End Sub


    ''' <summary>
    ''' Only one chart is visible at a time; the overrides above also route data by UsePolar.
    ''' </summary>
    Private Sub chkUsePolar_checkedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUsePolar.CheckedChanged
        OwnerTest.UsePolar = Me.chkUsePolar.Checked
        grfPolar.Visible = OwnerTest.UsePolar
        grfdata.Visible = OwnerTest.UsePolar = False
    End Sub

    Private Sub cmbAmpUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAmpUnits.SelectedIndexChanged

        ' The combo index is cast directly to UnitsEnum, so item order must match the enum.
        Me.OwnerTest.AmpUnits = CType(Me.cmbAmpUnits.SelectedIndex, clsAngleVBias.UnitsEnum)
        grfdata.PeString.YAxisLabel = "Amplitude (" & OwnerTest.AmpUnitsStr(OwnerTest.AmpUnits) & ")"
        grfPolar.PeString.MainTitle = "|" + OwnerTest.TestID + "." + OwnerTest.UserName + "| (" & OwnerTest.AmpUnitsStr(OwnerTest.AmpUnits) & ")"
        grfPolar.Invalidate()
    End Sub

    Private Sub cmbCycleCharting_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbCycleCharting.SelectedIndexChanged
        OwnerTest.ChartOption = CType(Me.cmbCycleCharting.SelectedIndex, clsAngleVBias.eChartOptions)
    End Sub

    Private Sub cmbDevice_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDevice.SelectedIndexChanged
        Me.OwnerTest.DeviceType = CType(cmbDevice.SelectedIndex, Application.eDevices)
    End Sub

    Private Sub cmbMeasRange_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMeasRange.SelectedIndexChanged
        ' The selected item's text is the range value; Load picks this combo's index by comparing
        ' MeasureRange with myVal of each item.
        Me.OwnerTest.MeasureRange = Single.Parse(Me.cmbMeasRange.Text)
    End Sub

    ''' <summary>
    ''' Opening or closing the editor, then refreshing state; when closing,
    ''' ucResultDefinition_Disposed has already done the same refresh.
    ''' </summary>
    Private Sub cmdDefineResults_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefineResults.Click
        CustomizeResults(Nothing, New System.EventArgs)
        Me.cmdDefineResults.Checked = Not Me.OwnerTest.ResultDefs.DefaultSelected
        Me.OwnerTest.ResultDefs.RegisterResults(Me.OwnerTest.colResultNames)
    End Sub

    Private Sub cmdPrecond_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrecond.Click
        OwnerTest.Precond.ShowForm()
        Me.cmdPrecond.Checked = OwnerTest.Precond.HasEnabledStressItems
    End Sub

    ''' <summary>
    ''' Assigned to Activate in Load, so each activation refreshes the button states and both chart
    ''' titles from the test.
    ''' </summary>
    Private Sub myActivate()
        If Not OwnerTest Is Nothing Then
            If OwnerTest IsNot Nothing Then
                Me.btnStress.Checked = OwnerTest.Stress.HasEnabledStressItems
                Me.cmdPrecond.Checked = OwnerTest.Precond.HasEnabledStressItems
                Me.cmdDefineResults.Checked = Not OwnerTest.ResultDefs.DefaultSelected
            End If
            ' Reset Legend
            grfdata.PeString.MainTitle = OwnerTest.TestID + "." + OwnerTest.UserName
            grfPolar.PeString.MainTitle = "|" + OwnerTest.TestID + "." + OwnerTest.UserName + "| (" & OwnerTest.AmpUnitsStr(OwnerTest.AmpUnits) & ")"

        End If

    End Sub
    ''' <summary>
    ''' Wired with AddHandler in Load rather than with Handles.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        grfPolar.PeFunction.UndoZoom()
    End Sub

    Private Sub ucAngleTransfer_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not OwnerTest Is Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Order matters here: channels are rebuilt before the device combo is filled, and parameters
    ''' are restored before they are copied into controls. Setting a control can raise its change
    ''' handler, which writes the value back into OwnerTest.
    ''' </summary>
    Private Sub frmAngleTransfer_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        If Not OwnerTest Is Nothing Then

            myPolarMin = 1.0E+99
            mypolarMax = -1.0E+99

            Try
                OwnerTest.RebuildChannels()
                ' Enable or disable the options for the angle test
                ' Restore parameters
                Dim channelType As String
                Me.cmbDevice.Items.Clear()
                For Each channelType In OwnerTest.ChannelTypes
                    Me.cmbDevice.Items.Add(channelType)
                Next
                OwnerTest.RestoreParameters()
                RefreshucITImage(Nothing, Nothing)
                ' A change of Checked raises chkUsePolar_checkedChanged, which also sets chart
                ' visibility; visibility is set again below in any case.
                Me.chkUsePolar.Checked = OwnerTest.UsePolar
                Me.txtAvg.Text = CStr(OwnerTest.Average)
                Me.txtCycles.Text = CStr(OwnerTest.Cycles)
                Me.txtVBias.Text = CStr(OwnerTest.VBias)
                Me.txtSweepCenter.Text = CStr(OwnerTest.SweepCenter)
                Me.txtCoarseSweep.Text = CStr(OwnerTest.CoarseSweep)
                Me.txtCoarseInc.Text = CStr(OwnerTest.CoarseInc)
                Me.txtFineInc.Text = CStr(OwnerTest.FineInc)
                Me.txtFineSweep.Text = CStr(OwnerTest.FineSweep)
                Me.cmbAmpUnits.SelectedIndex = CInt(OwnerTest.AmpUnits)
                Me.cmbCycleCharting.SelectedIndex = CInt(OwnerTest.ChartOption)
                Me.txtField.Text = CStr(OwnerTest.FieldAmplitude)
                Me.chk4PtCorrection.Checked = OwnerTest.Apply4ptcorrection
                Me.txtFieldSettle.Text = CStr(OwnerTest.FieldSettleTime)
                Me.chkHystComp.Checked = OwnerTest.HystComp
                Me.txtOffsFld.Text = CStr(OwnerTest.OffsetField)
                Me.cmbChnl.SelectedIndex = OwnerTest.MRChan
                Me.txtOvrsAng.Text = CStr(OwnerTest.OvrsAngle_deg)
                ' Setting the plane index after txtField and txtOffsFld are filled lets
                ' cmbSweepPlane_SelectedIndexChanged, when the index changes, clamp the restored
                ' values.
                OwnerTest.SweepPlane = CType(ValidateSweepPlane(CType(OwnerTest.SweepPlane, eGSweepPlane)), clsAngleVBias.eSweepPlane)
                Me.cmbSweepPlane.SelectedIndex = CInt(OwnerTest.SweepPlane)
                Dim i As Integer
                Dim measRangeIDX As Integer
                ' Keeps the last item whose value is at least MeasureRange: with items 10, 5, 2
                ' and a range of 4, indices 0 and 1 match and 1 is chosen; if no item matches,
                ' index 0 stays.
                For i = 0 To cmbMeasRange.Items.Count - 1
                    If OwnerTest.MeasureRange <= myVal(cmbMeasRange.Items(i).ToString()) Then
                        measRangeIDX = i
                    End If
                Next i
                cmbMeasRange.SelectedIndex = measRangeIDX
                ' A stored device index past the channel list leaves the combo unselected and
                ' shows a message instead.
                If CInt(OwnerTest.DeviceType) < cmbDevice.Items.Count Then
                    cmbDevice.SelectedIndex = OwnerTest.DeviceType
                Else
                    MyMesgBox("[ucAngleVbias: ] Device is not available in current configuration.", MessageBoxButtons.OK, "MagneticSensor", MessageBoxIcon.Information)
                End If

                grfdata.PeString.YAxisLabel = "Amplitude (" & OwnerTest.AmpUnitsStr(OwnerTest.AmpUnits) & ")"
                grfPolar.Visible = OwnerTest.UsePolar
                grfdata.Visible = OwnerTest.UsePolar = False

                AddHandler Me.btnReset.Click, AddressOf btnReset_Click

                Me.Activate = AddressOf myActivate ' so form will reload any static parameters when activated
                ' Reset Legend
                myActivate()

            Catch exp As Exception
                ExceptionHandler("Load", exp, ErrModID)
            End Try
        End If
    End Sub

    Private Sub grfPolar_ZoomIn(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles grfPolar.PeZoomIn
        ' Switches the polar plotting method while zoomed; grfPolar_PeZoomOut restores method 0.
        grfPolar.PePlot.Method = CType(2, Gigasoft.ProEssentials.Enums.PSGraphPlottingMethod)
    End Sub
    Private Sub txtAvg_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAvg.Leave
        ' VB copies a property passed ByRef back after the call, so unparsable text stores 0; the
        ' box then shows the value as stored.
        Int16.TryParse(txtAvg.Text, OwnerTest.Average)
        txtAvg.Text = CStr(OwnerTest.Average)
    End Sub

    Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.Leave
        Integer.TryParse(txtCycles.Text, OwnerTest.Cycles)
        txtCycles.Text = CStr(OwnerTest.Cycles)
    End Sub

    Private Sub txtField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtField.Leave
        ' Clamping the text first means the parsed value is already within what the plane allows.
        CheckField()
        Single.TryParse(txtField.Text, OwnerTest.FieldAmplitude)
        txtField.Text = CStr(OwnerTest.FieldAmplitude)
    End Sub

    Private Sub txtFineSweep_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFineSweep.Leave
        Dim newFineSweep As Single
        ' Unlike the other boxes, unparsable text keeps the previous FineSweep.
        If Single.TryParse(txtFineSweep.Text, newFineSweep) Then OwnerTest.FineSweep = newFineSweep
        txtFineSweep.Text = CStr(OwnerTest.FineSweep)
    End Sub

    Private Sub txtFineInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFineInc.Leave
        Single.TryParse(txtFineInc.Text, OwnerTest.FineInc)
        txtFineInc.Text = CStr(OwnerTest.FineInc)
    End Sub

    Private Sub txtCoarseSweep_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoarseSweep.Leave
        Single.TryParse(txtCoarseSweep.Text, OwnerTest.CoarseSweep)
        txtCoarseSweep.Text = CStr(OwnerTest.CoarseSweep)
        ' Assigning FineSweep to itself passes it through its setter again after CoarseSweep
        ' changed, and the box then shows what the property holds.
        OwnerTest.FineSweep = OwnerTest.FineSweep
        txtFineSweep.Text = CStr(OwnerTest.FineSweep)
    End Sub

    Private Sub txtCoarseInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoarseInc.Leave
        Single.TryParse(txtCoarseInc.Text, OwnerTest.CoarseInc)
        txtCoarseInc.Text = CStr(OwnerTest.CoarseInc)
    End Sub

    Private Sub txtSweepCenter_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSweepCenter.Leave
        Single.TryParse(txtSweepCenter.Text, OwnerTest.SweepCenter)
        txtSweepCenter.Text = CStr(OwnerTest.SweepCenter)
    End Sub

    Private Sub txtVBias_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtVBias.Leave
        Single.TryParse(txtVBias.Text, OwnerTest.VBias)
        txtVBias.Text = CStr(OwnerTest.VBias)
    End Sub

#End Region

    Private Sub grfPolar_PeZoomOut(ByVal sender As Object, ByVal e As System.EventArgs) Handles grfPolar.PeZoomOut
        grfPolar.PePlot.Method = CType(0, Gigasoft.ProEssentials.Enums.PSGraphPlottingMethod)
    End Sub

    Private Sub chk4PtCorrection_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk4PtCorrection.CheckedChanged
        OwnerTest.Apply4ptcorrection = chk4PtCorrection.Checked
    End Sub

    Private Sub txtFieldSettle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFieldSettle.Leave
        Single.TryParse(txtFieldSettle.Text, OwnerTest.FieldSettleTime)
        txtFieldSettle.Text = CStr(OwnerTest.FieldSettleTime)
    End Sub

    Private Sub chkHystComp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHystComp.CheckedChanged
        OwnerTest.HystComp = chkHystComp.Checked
    End Sub

    Private Sub btnIterator_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIterator.Click
        Dim f As ucIterator = Nothing
        ucIterator.ShowDataObj(tbResults, f, OwnerTest.Iterator)
        ' When the iterator control is disposed, the button's checked state is refreshed from the
        ' iterator.
        AddHandler f.Disposed, AddressOf RefreshucITImage
    End Sub

    ''' <summary>
    ''' Changing the plane relabels the offset field and re-validates both boxes, which can rewrite
    ''' their text; OwnerTest receives the rewritten values only when those boxes' Leave handlers
    ''' run.
    ''' </summary>
    Private Sub cmbSweepPlane_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSweepPlane.SelectedIndexChanged
        OwnerTest.SweepPlane = CType(Me.cmbSweepPlane.SelectedIndex, clsAngleVBias.eSweepPlane)
        ShowOfsFld()
        CheckField()
    End Sub


    Private Sub txtOffsFld_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOffsFld.Leave
        ' Clamps against the current plane before the value is parsed into OffsetField.
        CheckField()
        Single.TryParse(txtOffsFld.Text, OwnerTest.OffsetField)
        txtOffsFld.Text = CStr(OwnerTest.OffsetField)
    End Sub

    ''' <summary>
    ''' Also called from Load with Nothing arguments and used as the iterator control's Disposed
    ''' handler.
    ''' </summary>
    Public Sub RefreshucITImage(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.btnIterator.Checked = Me.OwnerTest.Iterator.Enabled
    End Sub

    Private Sub cmbChnl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbChnl.SelectedIndexChanged
        OwnerTest.MRChan = CType(cmbChnl.SelectedIndex, clsAngleVBias.eMRChan)
        ' If the property changed the index, setting it again raises this handler once more with
        ' the corrected value.
        cmbChnl.SelectedIndex = OwnerTest.MRChan '' force back to valid value
    End Sub

    Private Sub txtOvrsAng_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOvrsAng.Leave
        ' Unparsable text stores 0, and the box is not refreshed from the property.
        Single.TryParse(txtOvrsAng.Text, OwnerTest.OvrsAngle_deg)
    End Sub
End Class
