' Binds an angle-sweep test's parameters to input controls and plots its results, either on the
' inherited chart grfdata or on a second chart, grfPolar, chosen by OwnerTest.UsePolar. When
' UsePolar is set, the base-class data notifications are rerouted: new data, clearing and chart
' export go through the delegate fields to AddSubsetPolar, ClearPolar and GetChartPolar on the UI
' thread, and ShowSubsets chooses which polar subsets are drawn. Those methods share the
' SubsetRsltCrossRef list (polar subset index to result), the running Y range in myPolarMin and
' mypolarMax, and the NumberOfPointsChanged flag. RunTimeInit must run before Load, because Load
' does nothing until OwnerTest is set.
Imports Gigasoft.ProEssentials.Enums
Imports Quasi97

Public Class ucAngleIBias

    ''' <summary>
    ''' Prefix passed to UTILS.ExceptionHandler by each catch block here.
    ''' </summary>
    Private Const ErrModID As String = "ucAngleIBias: "

    ''' <summary>
    ''' Set in RunTimeInit by casting the passed test, and set to Nothing on dispose after its
    ''' parameters are stored. Load returns at once while it is Nothing.
    ''' </summary>
    Public OwnerTest As clsAngleIBias
    ''' <summary>
    ''' Holds the result-definition editor only while it is shown. WithEvents lets its Disposed
    ''' handler re-register the result names when the editor closes.
    ''' </summary>
    Private WithEvents resDef As ucResultDefinition

    ''' <summary>
    ''' The label takes the axis that OfsFldAxis returns for the current sweep plane. The plane
    ''' combo is enabled only when the FieldSplit custom value "ZAvailable" converts to True.
    ''' </summary>
    Private Sub ShowOfsFld()
        lblOffsFld.Text = OfsFldAxis(CInt(OwnerTest.SweepPlane)).ToString & " Offset Field (Oe)"
        cmbSweepPlane.Enabled = CBool(FieldSplit.GetCustom("ZAvailable", Nothing))
        lblSweepPlane.Enabled = cmbSweepPlane.Enabled
    End Sub

    ''' <summary>
    ''' Only rewrites the two text boxes. Callers that leave a box then parse the box text into
    ''' OwnerTest, so they must call this first.
    ''' </summary>
    Private Sub CheckField()
        Dim value As Single
        ' Text that is not a number is checked as 0. When validation fails, the box shows the
        ' value returned by the check.
        Dim newVal As Single
        Single.TryParse(txtField.Text, newVal)
        ' The amplitude is checked against the plane currently held by OwnerTest, so a plane
        ' change must be stored before this runs.
        If Not ValidateSweepPlaneField(CType(OwnerTest.SweepPlane, eGSweepPlane), newVal, value) Then txtField.Text = value.ToString

        Single.TryParse(txtOffsFld.Text, newVal)
        ' The offset field is checked against the axis that belongs to the same sweep plane.
        If Not ValidateOffsetField(OfsFldAxis(CInt(OwnerTest.SweepPlane)), newVal, value) Then txtOffsFld.Text = value.ToString
    End Sub

    ''' <summary>
    ''' Only the polar branch is handled here; otherwise it defers to the base chart. DoEvents first
    ''' lets pending UI messages run before the EMF is drawn. The size passed is 100 times the
    ''' millimetre arguments, so 50 by 30 mm becomes 5000 by 3000.
    ''' </summary>
    Public Function GetChartPolar(ByVal SizeXmm As Integer, ByVal SizeYmm As Integer) As System.Drawing.Image

        If OwnerTest.UsePolar Then
            System.Windows.Forms.Application.DoEvents()
            Dim emfStream As System.IO.MemoryStream = grfPolar.PeFunction.Image.EmfToStream(100 * SizeXmm, 100 * SizeYmm, Gigasoft.ProEssentials.Enums.EmfType.EmfOnly, Gigasoft.ProEssentials.Enums.EmfDC.Display, True)
            ' The bytes are copied into a fresh stream that stays open under the image, because an
            ' image loaded with Image.FromStream needs its stream for its whole life. The original
            ' emfStream can then be closed.
            Dim outImage As Drawing.Image = Drawing.Image.FromStream(New System.IO.MemoryStream(emfStream.ToArray()))
            emfStream.Close()
            Return outImage
        Else
            Return MyBase.GetChart(SizeXmm, SizeYmm)
        End If

    End Function

    ''' <summary>
    ''' A caller on another thread goes through Invoke, which is synchronous, so the image is
    ''' returned to that caller. Both paths end in GetChartPolar, which handles the non-polar case
    ''' itself.
    ''' </summary>
    Public Overrides Function GetChart(ByVal SizeXmm As Integer, ByVal SizeYmm As Integer) As System.Drawing.Image
        If Me.InvokeRequired Then
            Return CType(Me.Invoke(ptrGetPolarChart, SizeXmm, SizeYmm), Image)
        Else
            Return GetChartPolar(SizeXmm, SizeYmm)
        End If
    End Function


    ''' <summary>
    ''' In polar mode ClearPolar is posted with BeginInvoke. This method returns before the clear
    ''' has run on the UI thread.
    ''' </summary>
    Protected Overrides Sub OnResultsCleared(ByVal doRefreshMenu As Boolean)
        If OwnerTest.UsePolar Then
            BeginInvoke(ptrResultsCleared, doRefreshMenu)
        Else
            MyBase.OnResultsCleared(doRefreshMenu)
        End If

    End Sub

    ''' <summary>
    ''' Running Y range across all polar subsets, used for the manual Y limits. It only widens until
    ''' ClearPolar or Load resets it.
    ''' </summary>
    Private myPolarMin As Double
    Private mypolarMax As Double

    ''' <summary>
    ''' Resets the polar chart to one subset with one point at (0,0) and empties the
    ''' cross-reference, so the next AddSubsetPolar starts again at subset 0. A full redraw and info
    ''' refresh happen only when DoRefreshMenu is True.
    ''' </summary>
    Public Sub ClearPolar(Optional ByVal DoRefreshMenu As Boolean = False)

        SubsetRsltCrossRef.Clear()
        ' Sentinels far outside any data, so the first AddSubsetPolar call replaces both and sets
        ' both manual Y limits.
        myPolarMin = 1.0E+99
        mypolarMax = -1.0E+99

        With grfPolar
            .PeData.Subsets = 1
            .PeData.Points = 1
            .PeData.X(0, -1) = 0
            .PeData.Y(0, -1) = 0

            If DoRefreshMenu Then
                .PeFunction.ReinitializeResetImage()
                .Invalidate()
                grfDataRefreshed = False
                DisplayInfo()
                DisplayResults(Nothing)
            End If

        End With
        ' Cleared so the next ShowSubsets does not rebuild a chart that was just emptied.
        NumberOfPointsChanged = False
    End Sub

    ''' <summary>
    ''' In polar mode the same four arguments are posted to AddSubsetPolar, which runs later on the
    ''' UI thread.
    ''' </summary>
    Protected Overrides Sub onNewDataAvailable(ByVal ColResultsCount As Integer, ByVal colidx As Integer, ByVal DataPointNum As Integer, ByVal subsnum As Integer)
        If OwnerTest.UsePolar Then
            BeginInvoke(ptrNewDataPolar, ColResultsCount, colidx, DataPointNum, subsnum)
        Else
            MyBase.onNewDataAvailable(ColResultsCount, colidx, DataPointNum, subsnum)
        End If
    End Sub

    ''' <summary>
    ''' rslist holds indexes into OwnerTest.colResults. Each listed result has its polar subsets
    ''' queued for drawing.
    ''' </summary>
    Protected Overrides Sub ShowSubsets(ByVal rslist() As Integer)

        If OwnerTest.UsePolar Then
            Dim idx As Integer, subidx As Integer, ActualPts As Integer
            Dim rslt As ResultNet = Nothing
            Dim que As Integer = 0
            Try
                grfPolar.PeData.RandomSubsetsToGraph(-1) = 0

                ' Rebuild only when the point count changed. The list must also be more than the
                ' first result alone, meaning two or more entries or a first entry other than 0.
                ' The rebuild takes its point count from grfdata.
                If NumberOfPointsChanged And (rslist.GetUpperBound(0) > 0 OrElse rslist(0) <> 0) Then
                    ' The rebuild resizes the polar chart to grfdata's point count and adds every
                    ' result's columns again, starting at column 1. AddSubset gets the 1-based
                    ' result position and each column.
                    ActualPts = grfdata.PeData.Points
                    grfPolar.PeData.Subsets = 1
                    grfPolar.PeData.X.Clear()
                    grfPolar.PeData.Y.Clear()
                    grfPolar.PeData.Points = ActualPts
                    For idx = 0 To OwnerTest.colResults.Count - 1
                        rslt = OwnerTest.colResults(idx)
                        For subidx = 1 To rslt.Data.Columns.Count - 1
                            AddSubset(idx + 1, subidx, -1, -1)
                        Next
                    Next
                    NumberOfPointsChanged = False
                End If

                ' For each listed result, each subset whose cross-reference entry is that result
                ' is queued in subset order. For example, a result at subsets 2 and 3 fills the
                ' next two queue slots with 2 and 3.
                For idx = 0 To rslist.GetUpperBound(0)
                    rslt = OwnerTest.colResults(rslist(idx))
                    For subidx = 0 To SubsetRsltCrossRef.Count - 1
                        If SubsetRsltCrossRef.Item(subidx) Is rslt Then
                            grfPolar.PeData.RandomSubsetsToGraph(que) = subidx
                            que += 1
                        End If
                    Next
                Next

                ' rslt is the last result handled above, so the subtitle names the last entry of
                ' rslist. "-" is shown only when no result was reached.
                If rslt IsNot Nothing Then
                    grfPolar.PeString.SubTitle = "ID=" & rslt.PartID & " Hd=" & rslt.Head & " DR=" & rslt.DataReference
                Else
                    grfPolar.PeString.SubTitle = "-"
                End If

                grfPolar.PeFunction.ReinitializeResetImage()
                grfPolar.Invalidate()
                grfDataRefreshed = False
            Catch ex As Exception
                UTILS.ExceptionHandler("ShowSubsets", ex, ErrModID)
            End Try
        Else
            MyBase.ShowSubsets(rslist)
        End If
    End Sub

    ''' <summary>
    ''' ColResultsCount counts back from the end of colResults: with 5 results and ColResultsCount
    ''' 1, rsltIdx is 4, the newest. Column colIDX is plotted against column 0 as X.
    ''' </summary>
    Public Sub AddSubsetPolar(ByVal ColResultsCount As Integer, ByVal colIDX As Integer, ByVal DataPointNum As Integer, ByVal subsnum As Integer)
        Dim x() As Single, y() As Single
        Dim rsltIdx As Integer = OwnerTest.colResults.Count - ColResultsCount
        Dim rslt As ResultNet = OwnerTest.colResults(rsltIdx)

        Try
            With grfPolar
                x = rslt.GetDataColumn(0) : y = rslt.GetDataColumn(colIDX)
                ' A negative subsnum becomes the column offset, so column 1 maps to subset offset
                ' 0 and column 2 to offset 1.
                If subsnum < 0I Then subsnum = colIDX - 1

                Dim baseidx As Integer = -1I
                ' The first cross-reference entry for this result marks where its subsets begin.
                baseidx = SubsetRsltCrossRef.FindIndex(Function(r As ResultNet) r Is rslt)

                ' A new result starts at subset 0 when the list is empty, or else after the
                ' existing subsets. For example, with 2 subsets it starts at 2.
                If baseidx < 0 Then
                    'add first one & setup stuff
                    If SubsetRsltCrossRef.Count = 0 Then
                        baseidx = 0
                    Else
                        baseidx = .PeData.Subsets
                    End If
                    SubsetRsltCrossRef.Add(rslt)
                    .PeData.RandomSubsetsToGraph(-1) = 0
                End If

                ' The point count only grows, to the longest X array so far. The flag is raised
                ' only when more than one result exists, so ShowSubsets rebuilds the earlier
                ' results at the new length.
                If grfPolar.PeData.Points < x.GetUpperBound(0) + 1 Then
                    NumberOfPointsChanged = OwnerTest.colResults.Count > 1
                    .PeData.Points = 1 + x.GetUpperBound(0)
                End If

                ' With baseidx 2 and colIDX 2, subsnum is 1 and absoluteIndex is 3. The subset
                ' count is grown to fit. A cross-reference entry is appended only when the index
                ' reaches past the list's count.
                Dim absoluteIndex As Integer = baseidx + subsnum
                If absoluteIndex >= .PeData.Subsets Then .PeData.Subsets = absoluteIndex + 1
                If absoluteIndex >= SubsetRsltCrossRef.Count Then
                    SubsetRsltCrossRef.Add(rslt)
                End If

                Dim Mind As Double, MaxD As Double
                ' The values returned into MaxD and Mind only widen the range. The min limit is
                ' padded by 5% of its magnitude (-2 gives -2.1, 4 gives 3.8), and the max limit is
                ' scaled by 1.05 (10 gives 10.5).
                gFrCW.MaxMin1D(y, MaxD, 0, Mind, 0)
                If Mind < myPolarMin Then
                    myPolarMin = Mind
                    .PeGrid.Configure.ManualMinY = myPolarMin - Math.Abs(myPolarMin) * 0.05
                End If
                If MaxD > mypolarMax Then
                    mypolarMax = MaxD
                    .PeGrid.Configure.ManualMaxY = mypolarMax * 1.05
                End If

                ' X and then Y are written as whole arrays at the flat offset Points ×
                ' absoluteIndex. For example, 361 points at subset 3 start at 1083.
                Gigasoft.ProEssentials.Api.PEvsetEx(.PeSpecial.HObject, 2135, .PeData.Points * absoluteIndex, x.GetUpperBound(0) + 1I, x, 0)
                Gigasoft.ProEssentials.Api.PEvsetEx(.PeSpecial.HObject, 2140, .PeData.Points * absoluteIndex, y.GetUpperBound(0) + 1I, y, 0)
                .PeString.SubsetLabels(absoluteIndex) = rslt.Data.Columns(colIDX).ColumnName
                Dim c As Color, tp As Integer
                ' The colour index Count - rsltIdx equals ColResultsCount, so the colour depends
                ' on the result's position from the end and on its column.
                OwnerTest.GetSeriesColor(OwnerTest.colResults.Count - rsltIdx, colIDX, c, tp)
                .PePlot.SubsetLineTypes(absoluteIndex) = CType(tp, LineType)
                .PePlot.SubsetColors(absoluteIndex) = c

                ' The drawn slot is the column offset, so a later result's column replaces the
                ' earlier result's column in that slot.
                .PeData.RandomSubsetsToGraph(subsnum) = absoluteIndex

                .PeFunction.ReinitializeResetImage()

                .Invalidate()
                grfDataRefreshed = False
            End With
        Catch ex As Exception
            UTILS.ExceptionHandler("AddSubset", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Delegates used by Invoke and BeginInvoke to run the polar methods on the UI thread. They are
    ''' created once per instance.
    ''' </summary>
    Private ptrNewDataPolar As clsQSTTestNET.dNewData = AddressOf AddSubsetPolar
    Private ptrResultsCleared As clsQSTTestNET.dClearResults = AddressOf ClearPolar
    Private ptrGetPolarChart As iQSTUserControl.dGetChart = AddressOf GetChartPolar

    ''' <summary>
    ''' Runs when the editor closes, including when CustomizeResults disposes it. It syncs the
    ''' button state, re-registers the result names and drops the reference.
    ''' </summary>
    Private Sub ucResultDefinition_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles resDef.Disposed
        cmdDefineResults.Checked = Not OwnerTest.ResultDefs.DefaultSelected
        OwnerTest.ResultDefs.RegisterResults(OwnerTest.colResultNames)
        resDef = Nothing
    End Sub

    ''' <summary>
    ''' Toggles the editor on the first results tab. If the page holds only one control, the editor
    ''' is added, filled and brought to front, which puts it at index 0. Otherwise index 0, the
    ''' editor, is removed and disposed.
    ''' </summary>
    Private Sub CustomizeResults(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With tbResults.TabPages(0).Controls
            If .Count = 1 Then
                resDef = New ucResultDefinition
                resDef.ownerObj = OwnerTest.ResultDefs
                .Add(resDef)
                .Item(1).Dock = DockStyle.Fill
                .Item(1).BringToFront()
            Else
                .RemoveAt(0)
                If resDef IsNot Nothing Then resDef.Dispose()
                resDef = Nothing
            End If
        End With
    End Sub

    '3/2012
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        ' The base is initialised first, then OwnerTest is set by a cast. If the test is not a
        ' clsAngleIBias, the cast throws into the handler below and OwnerTest stays Nothing, so
        ' Load does nothing.
        Try
            MyBase.RunTimeInit(OwnerTestptr)
            OwnerTestKey = OwnerTestptr.Key


            OwnerTest = CType(OwnerTestptr, clsAngleIBias)

            ' StatsToHide is applied to the stats grid at the end of this method.
            OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions

            InitDefaultTestForm(pnlParameters)

            ' This menu item runs the same editor toggle as cmdDefineResults.
            contextMenuParams.Items.Add("Customize Results", Nothing, AddressOf CustomizeResults)

            With grfdata
                .PeString.XAxisLabel = "Angle (deg)"
                .PeString.YAxisLabel = "Amplitude"
                Dim cr As Color, type As Integer
                OwnerTest.GetSeriesColor(1, 1, cr, type)
                .PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Line
                .PePlot.PointSize = Gigasoft.ProEssentials.Enums.PointSize.Micro
                .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None
                .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
                .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
                .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal

                .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
                .PeGrid.Configure.AutoMinMaxPadding = 5
                .PeConfigure.PrepareImages = True
                .PeUserInterface.Cursor.PromptTracking = True
                .PeUserInterface.Cursor.PromptStyle = CursorPromptStyle.XYValues
                .PeData.SubsetByPoint = True
                ' Points holding these sentinel values are treated by the chart as null data.
                .PeData.NullDataValueX = -9999.0#
                .PeData.NullDataValue = -10000000000.0#

                .PeData.Points = 1
                .PeData.Subsets = 1

                ' Legend entries 0 and 1 use the colours of columns 1 and 2 at position 1. That
                ' matches the newest result's subsets in AddSubsetPolar.
                .PeLegend.AnnotationText(0) = "Foward"
                OwnerTest.GetSeriesColor(1, 1, cr, type)
                .PeLegend.AnnotationColor(0) = cr
                .PeLegend.AnnotationType(0) = type
                .PeLegend.AnnotationText(1) = "Reverse"
                OwnerTest.GetSeriesColor(1, 2, cr, type)
                .PeLegend.AnnotationColor(1) = cr
                .PeLegend.AnnotationType(1) = type
                .PeAnnotation.Show = True
                .PePlot.Option.CurveGranularity = CurveGranularity.Medium
                .PePlot.DataShadows = DataShadows.None

                .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName

                .PeLegend.SubsetsToLegend(0) = -1

                .PeFunction.ReinitializeResetImage()
                .Invalidate()
            End With

            ' Item 1 of grfdata's splitter panel must be a TableLayoutPanel, or the cast throws
            ' into the handler. Re-adding it after grfPolar keeps it later in the collection, so
            ' it docks first and the Fill-docked polar chart takes the remaining space.
            Dim grftabPage As Control.ControlCollection = CType(grfdata.Parent, SplitterPanel).Controls
            Dim temptableLayoutPanel As TableLayoutPanel = CType(grftabPage.Item(1), TableLayoutPanel)
            grftabPage.RemoveAt(1)
            grftabPage.Add(grfPolar)
            grfPolar.Dock = DockStyle.Fill
            grftabPage.Add(temptableLayoutPanel)

            With grfPolar
                .PeData.SubsetByPoint = True
                .PeData.Points = 1
                .PeData.X(0, 0) = 0
                .PeData.Y(0, -1) = 0
                .PeData.Subsets = 1
                ' Polar data starts as points. Zooming in switches to lines and zooming out
                ' returns to points.
                .PePlot.Method = PSGraphPlottingMethod.Point
                Dim cr As Color, type As Integer
                .PeLegend.AnnotationText(0) = "Foward"
                OwnerTest.GetSeriesColor(1, 1, cr, type)
                .PeLegend.AnnotationColor(0) = cr
                .PeLegend.AnnotationType(0) = type
                .PeLegend.AnnotationText(1) = "Reverse"
                OwnerTest.GetSeriesColor(1, 2, cr, type)
                .PeLegend.AnnotationColor(1) = cr
                .PeLegend.AnnotationType(1) = type
                .PeAnnotation.Show = True


                .PeLegend.SubsetsToLegend(0) = -1
                .PeString.SubTitle = "-"
                .PeData.NullDataValueX = -9999.0#
                .PeData.NullDataValue = -10000000000.0#

                ' MinMax lets the ManualMinY and ManualMaxY set in AddSubsetPolar take effect.
                .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.MinMax
                .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
            End With

            clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)

        Catch ex As Exception
            UTILS.ExceptionHandler("RunTimeInit", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' With a panel, Panel1 is emptied and the panel is moved into it. The splitters are sized from
    ''' the panel's AutoScrollMinSize plus its margin: width 300, margin 6 and pnlMain 1000 wide
    ''' give 694. Without a panel, the grid is bound to colParameters.
    ''' </summary>
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Panel = Nothing)
        If paramMenu IsNot Nothing Then
            With pnlParamResult.Panel1
                While .Controls.Count > 0
                    .Controls.RemoveAt(0)
                End While

                'next two steps must be done the same time or first one be remove
                ' the control, caused by some design feature
                Controls.Remove(paramMenu)
                .Controls.Add(paramMenu)
                pnlMain.Dock = DockStyle.Fill
                pnlParamResult.SplitterDistance = paramMenu.AutoScrollMinSize.Height + paramMenu.Margin.Size.Height
                pnlMain.SplitterDistance = pnlMain.Width - (paramMenu.AutoScrollMinSize.Width + paramMenu.Margin.Size.Width)
                paramMenu.Dock = DockStyle.Fill
                .AutoScroll = True
            End With
        Else
            grdTestParam.DataSource = OwnerTest.colParameters
        End If
    End Sub

    '3/2012
    Private Sub btnStress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        ' The button's checked state is refreshed from HasEnabledStressItems once ShowForm
        ' returns.
        OwnerTest.Stress.ShowForm()
        btnStress.Checked = OwnerTest.Stress.HasEnabledStressItems
    End Sub

    Private Sub chkUsePolar_checkedChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chkUsePolar.CheckedChanged
        ' UsePolar also steers the overridden notifications, so later data, clears and exports
        ' follow the chart that is now visible.
        OwnerTest.UsePolar = chkUsePolar.Checked
        grfPolar.Visible = OwnerTest.UsePolar
        grfdata.Visible = Not OwnerTest.UsePolar
    End Sub

    '3/2012
    Private Sub cmbAmpUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmbAmpUnits.SelectedIndexChanged
        ' The combo index is cast straight to UnitsEnum, so the item order must match the enum.
        ' Both chart titles show the new unit.
        OwnerTest.AmpUnits = CType(cmbAmpUnits.SelectedIndex, clsAngleIBias.UnitsEnum)
        grfdata.PeString.YAxisLabel = "Amplitude (" & OwnerTest.AmpUnitsStr(OwnerTest.AmpUnits) & ")"
        grfPolar.PeString.MainTitle = "|" & OwnerTest.TestID & "." & OwnerTest.UserName & "| (" & OwnerTest.AmpUnitsStr(OwnerTest.AmpUnits) & ")"
        grfPolar.Invalidate()
    End Sub

    '3/2012
    Private Sub cmbCycleCharting_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbCycleCharting.SelectedIndexChanged
        OwnerTest.ChartOption = CType(cmbCycleCharting.SelectedIndex, clsAngleIBias.eChartOptions)
    End Sub

    '3/2012
    Private Sub cmbDevice_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDevice.SelectedIndexChanged
        OwnerTest.DeviceType = CType(cmbDevice.SelectedIndex, Application.eDevices)
    End Sub

    '3/2012
    Private Sub cmbMeasRange_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMeasRange.SelectedIndexChanged
        ' The selected item's text must parse as a number.
        OwnerTest.MeasureRange = Single.Parse(cmbMeasRange.Text)
    End Sub

    '3/2012
    Private Sub cmdDefineResults_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefineResults.Click
        ' The first call shows the editor and the next one closes it. The button state and result
        ' names are refreshed here either way.
        CustomizeResults(Nothing, New EventArgs)

        cmdDefineResults.Checked = Not OwnerTest.ResultDefs.DefaultSelected
        OwnerTest.ResultDefs.RegisterResults(OwnerTest.colResultNames)
    End Sub

    '3/2012
    Private Sub cmdPrecond_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrecond.Click
        OwnerTest.Precond.ShowForm()
        cmdPrecond.Checked = OwnerTest.Precond.HasEnabledStressItems
    End Sub

    '3/2012
    Private Sub myActivate()
        ' Set as Activate in Load and run once there. It resyncs the three button states and both
        ' chart titles with OwnerTest.
        If OwnerTest Is Nothing Then
            Return
        End If
        '3/2012
        'possible reset of configuration
        If OwnerTest IsNot Nothing Then
            btnStress.Checked = OwnerTest.Stress.HasEnabledStressItems
            cmdPrecond.Checked = OwnerTest.Precond.HasEnabledStressItems
            cmdDefineResults.Checked = Not OwnerTest.ResultDefs.DefaultSelected
        End If
        grfdata.PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
        grfPolar.PeString.MainTitle = "|" & OwnerTest.TestID & "." & OwnerTest.UserName & "| (" & OwnerTest.AmpUnitsStr(OwnerTest.AmpUnits) & ")"

    End Sub

    '3/2012
    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Wired with AddHandler in Load rather than Handles.
        grfPolar.PeFunction.UndoZoom()
    End Sub

    '3/2012
    Private Sub ucAngleTransfer_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Parameters are stored while OwnerTest is still set. It is then released so nothing here
        ' uses it after disposal.
        If OwnerTest IsNot Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub

    '3/2012
    Private Sub frmAngleTransfer_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' RunTimeInit must have set OwnerTest first. The polar range is reset here as it is in
        ' ClearPolar.
        If OwnerTest Is Nothing Then Return

        myPolarMin = 1.0E+99
        mypolarMax = -1.0E+99

        Dim I As Integer
        Dim Closest As Integer

        Try
            ' Channels are rebuilt before the device list is filled from ChannelTypes. Stored
            ' parameters are restored afterwards, before any control is loaded.
            OwnerTest.RebuildChannels()
            cmbDevice.Items.Clear()
            For Each myName As String In OwnerTest.ChannelTypes
                cmbDevice.Items.Add(myName)
            Next
            OwnerTest.RestoreParameters()


            ' Called with Nothing arguments only to set the iterator button from OwnerTest.
            RefreshucITImage(Nothing, Nothing)
            ' Setting Checked fires CheckedChanged when the value changes, which writes the same
            ' UsePolar back and sets chart visibility.
            chkUsePolar.Checked = OwnerTest.UsePolar


            txtAvg.Text = OwnerTest.Average
            txtCycles.Text = OwnerTest.Cycles
            txtIBias.Text = OwnerTest.IBias
            txtSweepCenter.Text = OwnerTest.SweepCenter
            txtCoarseSweep.Text = OwnerTest.CoarseSweep
            txtCoarseInc.Text = OwnerTest.CoarseInc
            txtFineInc.Text = OwnerTest.FineInc
            txtFineSweep.Text = OwnerTest.FineSweep

            ' Setting SelectedIndex fires the change handlers, which write the value back into
            ' OwnerTest and update the labels and titles.
            cmbAmpUnits.SelectedIndex = OwnerTest.AmpUnits
            cmbCycleCharting.SelectedIndex = OwnerTest.ChartOption

            ' Both field boxes are filled before the sweep plane is selected below, so the
            ' CheckField run by that handler validates the loaded values.
            txtField.Text = OwnerTest.FieldAmplitude
            txtFieldSettle.Text = OwnerTest.FieldSettleTime
            chkHystComp.Checked = OwnerTest.HystComp

            chkRunStressAfterDevSelect.Checked = OwnerTest.PreconAfterDeviceSelect
            txtOffsFld.Text = OwnerTest.OffsetField
            cmbChnl.SelectedIndex = CInt(OwnerTest.MRChan)
            txtOvrsAng.Text = OwnerTest.OvrsAngle_deg

            ' The stored plane goes through ValidateSweepPlane before it is selected. When the
            ' index changes, the handler runs ShowOfsFld and CheckField.
            OwnerTest.SweepPlane = CType(ValidateSweepPlane(CType(OwnerTest.SweepPlane, eGSweepPlane)), clsAngleIBias.eSweepPlane)
            cmbSweepPlane.SelectedIndex = CInt(OwnerTest.SweepPlane)

            ' Closest ends at the last item whose value is at least MeasureRange. With items 1,
            ' 10, 100 and a range of 5, it ends at index 2. It stays 0 when no item qualifies.
            For I = 0 To cmbMeasRange.Items.Count - 1
                If OwnerTest.MeasureRange <= myVal(cmbMeasRange.Items(I).ToString) Then
                    Closest = I
                End If
            Next I
            cmbMeasRange.SelectedIndex = Closest
            txtVBias.Text = OwnerTest.VBias.ToString("F1")
            chkBridgeMeasure.Checked = OwnerTest.BridgeCircuit
            chkUseBestRange.Checked = OwnerTest.UseBestRange
            ' Needs BridgeCircuit already loaded, since it sets which bias box is enabled.
            enableBiasInput()

            ' A device index beyond the filled list only shows a message and leaves the device
            ' combo unselected.
            If CShort(OwnerTest.DeviceType) < cmbDevice.Items.Count Then
                cmbDevice.SelectedIndex = CInt(OwnerTest.DeviceType)
            Else
                MyMesgBox("[ucAngleIBias: ] Device is not available in current configuration.", MessageBoxButtons.OK, "MagneticSensor", MessageBoxIcon.Information)
            End If

            grfdata.PeString.YAxisLabel = "Amplitude (" & OwnerTest.AmpUnitsStr(OwnerTest.AmpUnits) & ")"
            grfPolar.Visible = OwnerTest.UsePolar
            grfdata.Visible = Not OwnerTest.UsePolar
            ' Runs on each Load, adding one more handler every time.
            AddHandler btnReset.Click, AddressOf btnReset_Click
            Activate = New MethodInvoker(AddressOf myActivate)
            myActivate()
        Catch ex As Exception
            UTILS.ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    '3/2012
    Private Sub grfPolar_ZoomIn(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grfPolar.PeZoomIn
        grfPolar.PePlot.Method = Gigasoft.ProEssentials.Enums.PSGraphPlottingMethod.Line
    End Sub

    '3/2012
    Private Sub txtAvg_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAvg.Leave
        ' TryParse writes 0 into Average when the text is not numeric, and the box then shows the
        ' stored value. The other Leave handlers that pass an OwnerTest value straight to TryParse
        ' behave the same way.
        Short.TryParse(txtAvg.Text, OwnerTest.Average)
        txtAvg.Text = OwnerTest.Average
    End Sub

    '3/2012
    Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.Leave
        Integer.TryParse(txtCycles.Text, OwnerTest.Cycles)
        txtCycles.Text = OwnerTest.Cycles
    End Sub

    '3/2012
    Private Sub txtField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtField.Leave
        CheckField()
        ' CheckField runs first so that the stored amplitude is the validated text.
        Single.TryParse(txtField.Text, OwnerTest.FieldAmplitude)
        txtField.Text = OwnerTest.FieldAmplitude
    End Sub

    '3/2012
    Private Sub txtFineSweep_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFineSweep.Leave
        Dim newFineSweep As Single
        ' Unlike the other boxes, invalid text keeps the previous FineSweep, which the box then
        ' shows again.
        If Single.TryParse(txtFineSweep.Text, newFineSweep) Then OwnerTest.FineSweep = newFineSweep
        txtFineSweep.Text = OwnerTest.FineSweep
    End Sub

    '3/2012
    Private Sub txtFineInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFineInc.Leave
        Single.TryParse(txtFineInc.Text, OwnerTest.FineInc)
        txtFineInc.Text = OwnerTest.FineInc
    End Sub

    '3/2012
    Private Sub txtCoarseSweep_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoarseSweep.Leave
        Single.TryParse(txtCoarseSweep.Text, OwnerTest.CoarseSweep)
        txtCoarseSweep.Text = OwnerTest.CoarseSweep
        ' FineSweep is reassigned and redisplayed after the coarse change, so the fine box shows
        ' whatever OwnerTest holds after that assignment.
        OwnerTest.FineSweep = OwnerTest.FineSweep
        txtFineSweep.Text = OwnerTest.FineSweep
    End Sub

    '3/2012
    Private Sub txtCoarseInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoarseInc.Leave

        Single.TryParse(txtCoarseInc.Text, OwnerTest.CoarseInc)
        txtCoarseInc.Text = OwnerTest.CoarseInc
    End Sub

    '3/2012
    Private Sub txtSweepCenter_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSweepCenter.Leave
        Single.TryParse(txtSweepCenter.Text, OwnerTest.SweepCenter)
        txtSweepCenter.Text = OwnerTest.SweepCenter
    End Sub

    '3/2012
    Private Sub txtIBias_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtIBias.Leave
        Single.TryParse(txtIBias.Text, OwnerTest.IBias)
        txtIBias.Text = OwnerTest.IBias
    End Sub

    Private Sub grfPolar_PeZoomOut(ByVal sender As Object, ByVal e As System.EventArgs) Handles grfPolar.PeZoomOut
        grfPolar.PePlot.Method = Gigasoft.ProEssentials.Enums.PSGraphPlottingMethod.Point
    End Sub

    Private Sub btnIterator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIterator.Click
        Dim ucData As ucIterator = Nothing
        ' ucData is filled by reference. Its Disposed handler updates the iterator button when it
        ' closes.
        ucIterator.ShowDataObj(tbResults, ucData, OwnerTest.Iterator)
        AddHandler ucData.Disposed, AddressOf RefreshucITImage
    End Sub

    Public Sub RefreshucITImage(ByVal sender As Object, ByVal e As System.EventArgs)
        btnIterator.Checked = OwnerTest.Iterator.Enabled
    End Sub

    Private Sub chkRunStressAfterDevSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRunStressAfterDevSelect.CheckedChanged
        OwnerTest.PreconAfterDeviceSelect = chkRunStressAfterDevSelect.Checked
    End Sub

    ''' <summary>
    ''' Bridge mode enables only the voltage bias inputs, and current mode enables only the current
    ''' bias inputs.
    ''' </summary>
    Private Sub enableBiasInput()
        lblVBias.Enabled = OwnerTest.BridgeCircuit
        txtVBias.Enabled = OwnerTest.BridgeCircuit
        txtIBias.Enabled = Not OwnerTest.BridgeCircuit
        lblIBias.Enabled = Not OwnerTest.BridgeCircuit
    End Sub

    Private Sub chkBridgeMeasure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBridgeMeasure.CheckedChanged
        OwnerTest.BridgeCircuit = chkBridgeMeasure.Checked
        enableBiasInput()
    End Sub

    Private Sub chkUseBestRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseBestRange.CheckedChanged
        OwnerTest.UseBestRange = chkUseBestRange.Checked
    End Sub

    Private Sub txtVBias_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVBias.Leave
        Single.TryParse(txtVBias.Text, OwnerTest.VBias)
        ' F1 shows one decimal, so 2.345 is displayed as 2.3.
        txtVBias.Text = OwnerTest.VBias.ToString("F1")
    End Sub

    Private Sub txtFieldSettle_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFieldSettle.Leave
        Single.TryParse(txtFieldSettle.Text, OwnerTest.FieldSettleTime)
        txtFieldSettle.Text = OwnerTest.FieldSettleTime
    End Sub

    Private Sub cmbSweepPlane_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSweepPlane.SelectedIndexChanged
        ' The combo index is cast to eSweepPlane. The offset label is refreshed and both field
        ' boxes are revalidated for the new plane.
        OwnerTest.SweepPlane = CType(cmbSweepPlane.SelectedIndex, clsAngleIBias.eSweepPlane)
        ShowOfsFld()
        CheckField()
    End Sub

    Private Sub txtOffsFld_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOffsFld.Leave
        CheckField()
        Single.TryParse(txtOffsFld.Text, OwnerTest.OffsetField)
        txtOffsFld.Text = OwnerTest.OffsetField
    End Sub

    Private Sub chkHystComp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHystComp.CheckedChanged
        OwnerTest.HystComp = chkHystComp.Checked
    End Sub

    Private Sub cmbChnl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbChnl.SelectedIndexChanged
        OwnerTest.MRChan = CType(cmbChnl.SelectedIndex, clsAngleIBias.eMRChan)
        ' The combo is reselected from the value OwnerTest now holds.
        cmbChnl.SelectedIndex = CInt(OwnerTest.MRChan)
    End Sub

    Private Sub txtOvrsAng_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOvrsAng.Leave
        ' Non-numeric text stores 0, and the box is not rewritten.
        Single.TryParse(txtOvrsAng.Text, OwnerTest.OvrsAngle_deg)
    End Sub
End Class
