' Connects a sweep test's results to this control: grids for run info, data, statistics, grades
' and parameters, plus one 2D and one 3D ProEssentials graph, only one of which is visible
' according to the owner test's TwoDPlot flag. RunTimeInit must run after construction, because
' almost every other member reads lOwnerTest, which it assigns. During a run AddDataRow places
' each data row into the visible graph, and ClearResults resets the graph and the FirstSubsetIDX
' list before redisplaying. Selecting a run in grdInfo rebinds the grids through DisplayResults.
' Dragging rows out of or into grdInfo passes lists of ResultNet between test controls. Statistic
' column visibility is kept as a bitmask in the owner test's StatsToHide, shared by the menu,
' UpdateStats and RefreshStatColumns.
Option Explicit On
Imports System.ComponentModel
Imports Gigasoft.ProEssentials
Imports Q97Shared
Imports Quasi97.Q97SharedUserControls
Imports ISI_HDD_Diag

Partial Public Class ucSweepTest

    Public Sub New()
        InitializeComponent()

        ' Double buffering is turned on for every grid so that frequent rebinding and row
        ' additions during a run redraw without flicker.
        DoubleBufferedDGV(grdInfo, True)
        DoubleBufferedDGV(grdResults, True)
        DoubleBufferedDGV(grdStats, True)
        DoubleBufferedDGV(grdGrades, True)
        DoubleBufferedDGV(grdResultParams, True)
        DoubleBufferedDGV(grdSelResults, True)
        DoubleBufferedDGV(grdSweep, True)

        ' A seed entry of 0 is needed because AddDataRow reads FirstSubsetIDX(0) and compares the
        ' list's Count against the run counter; ClearResults restores this same single-entry
        ' state.
        FirstSubsetIDX.Insert(0, 0)

        ' Columns are defined in the designer, so auto-generation is turned off to keep bound
        ' DataSources from adding columns of their own; DisplayResults adds any missing stats
        ' columns by hand.
        grdGrades.AutoGenerateColumns = False
        grdStats.AutoGenerateColumns = False
        grdResultParams.AutoGenerateColumns = False
        grdGrades.AutoGenerateColumns = False
        grdSweep.AutoGenerateColumns = False
        grdSelResults.AutoGenerateColumns = False

        ' The 3D graph draws bars, and this is set once here; RunTimeInit and AddDataRow only set
        ' its data, camera and rendering options.
        grfdata3d.PePlot.PolyMode = Enums.PolyMode.ThreeDBar
        grfdata3d.PePlot.Method = Enums.ThreeDGraphPlottingMethod.Two
    End Sub

    Public Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET) Implements iQSTUserControl.RunTimeInit
        'assign the correct instance
        lOwnerTest = CType(OwnerTestptr, clsSweepTest)

        ' The tag combines the test ID and user name, which gives each control instance a readable
        ' identity.
        Me.Tag = lOwnerTest.TestID & "." & lOwnerTest.UserName

        OwnerTestKey = OwnerTestptr.Key

        ' The 2D graph starts with a single zero point so that it has valid data to draw before
        ' the first AddDataRow call.
        With grfdata2d
            .PeData.X(0, -1) = 0
            .PeData.Y(0, -1) = 0
            .PePlot.[Method] = Enums.SGraphPlottingMethod.MultiBarWaterfall

            .PeGrid.Configure.ManualScaleControlX = Enums.ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = Enums.ManualScaleControl.None
            .PeGrid.Configure.AutoMinMaxPadding = 1 '??? not sure if this helps...

            .PeData.SubsetByPoint = True
            ' A Y value of 10000000 is treated as missing data by the graph, and so is an X value
            ' of 0, so such points are not drawn.
            .PeData.NullDataValueX = 0
            .PeData.NullDataValue = 10000000
            .PeLegend.Location = Enums.LegendLocation.None

            .PeUserInterface.Allow.Customization = True
            .PeUserInterface.Allow.Zooming = Enums.AllowZooming.HorzAndVert

            .PeString.SubTitle = ""
            .PeColor.Text = Color.Black
            .PeConfigure.PrepareImages = True
            .PeConfigure.AntiAliasGraphics = True
            .PeConfigure.AntiAliasText = True
            .PeColor.Text = Color.Black
            .PeColor.Desk = Color.White

            .PeFunction.ReinitializeResetImage()
        End With
        With grfdata3d
        End With

        ' Copy and paste support applies only to the selected-results grid.
        EnhGrid = New clsGridCopyPaste(grdSelResults)

        chk2Dplot.Checked = lOwnerTest.TwoDPlot

        ' Exactly one graph is visible, and ClearResults, ShowSubsets and AddDataRow all test this
        ' visibility or TwoDPlot to decide which graph to work on.
        grfdata2d.Visible = lOwnerTest.TwoDPlot
        grfdata3d.Visible = Not grfdata2d.Visible

        'setup stats menu 
        lOwnerTest.StatsToHide = OptParams.ExportStatsFromOptions()
        ' Each bit of StatsToHide hides one statistic column, with the bit number held in a menu
        ' item's Tag. An item is checked (shown) when its bit is clear. For example, Tag "3" with
        ' StatsToHide = 8 has bit 3 set, so the item is unchecked. Items whose Tag converts to
        ' zero are skipped by the If.
        Dim tStats As Int64 = lOwnerTest.StatsToHide
        For Each menuItem As ToolStripMenuItem In StatisticsToolStripMenuItem.DropDownItems
            If myCDbl(menuItem.Tag) Then menuItem.Checked = (tStats And (1 << Byte.Parse(CStr(menuItem.Tag)))) = 0
        Next
        ' The stats grid columns are brought into line with the bitmask before any results are
        ' bound.
        clsQSTTestNET.RefreshStatColumns(grdStats, lOwnerTest.StatsToHide)

        'set stats submenu to remain open when clicking on significant digit values.
        StatisticsToolStripMenuItem.DropDown.AutoClose = False

        'add handlers to the statistic menu items
        AddHandler AVGToolStripMenuItem.Click, AddressOf UpdateStats
        ' Every statistic item shares UpdateStats, which flips the item's bit in StatsToHide
        ' according to its checked state.
        AddHandler MinToolStripMenuItem.Click, AddressOf UpdateStats
        AddHandler MaxToolStripMenuItem.Click, AddressOf UpdateStats
        AddHandler RangeToolStripMenuItem.Click, AddressOf UpdateStats
        AddHandler StdToolStripMenuItem.Click, AddressOf UpdateStats
        AddHandler CODToolStripMenuItem.Click, AddressOf UpdateStats
        AddHandler COVToolStripMenuItem.Click, AddressOf UpdateStats

        ' The combo-box columns list every value of their enums, so the grids can offer each sweep
        ' option and each result statistic.
        colSweepOpt.DataSource = [Enum].GetValues(GetType(clsSweepTest.swArrayItem.SwOption))
        colStat.DataSource = [Enum].GetValues(GetType(Result.ResultStats))

        'prepare copy/paste arrays
        RsltItemsCPY.Add("")
        ' Both copy buffers start with one empty entry before any copy is made.
        SwItemCPY.Add("")

        ' move the reference to the test definition to the bindingsources
        ResArrayItemBindingSource.DataSource = lOwnerTest.ResultsArray
        ' The binding sources hold references to the owner test's arrays, so grid edits change the
        ' test definition directly.
        SwArrayItemBindingSource.DataSource = lOwnerTest.SweepArray

    End Sub

    ''' <summary>
    ''' Resets the visible graph to one subset with one zero point, and FirstSubsetIDX to its seed
    ''' state. Only when DoRefreshMenu is True is the graph image rebuilt and repainted at once. The
    ''' 3D graph also needs its polygons reconstructed first.
    ''' </summary>
    Public Sub ClearResults(Optional ByVal DoRefreshMenu As Boolean = False)
        FirstSubsetIDX.Clear()
        FirstSubsetIDX.Insert(0, 0)
        If grfdata2d.Visible Then
            With grfdata2d
                .PeData.Subsets = 1
                .PeData.Points = 1
                .PeData.X(0, -1) = 0
                .PeData.Y(0, -1) = 0

                If DoRefreshMenu Then
                    .PeFunction.ReinitializeResetImage()
                    .Refresh()
                End If
            End With
        Else
            With grfdata3d
                .PeData.Subsets = 1
                .PeData.Points = 1

                .PeData.Y(0, -1) = 0
                .PeData.X(0, -1) = 0

                If DoRefreshMenu Then
                    Api.PEreconstruct3dpolygons(.PeSpecial.HObject)

                    .PeFunction.ReinitializeResetImage()

                    .Refresh()
                End If
            End With
        End If

        ' Rebinds the run list and shows run 0, which is the empty-grid branch of DisplayResults
        ' when no results remain.
        DisplayInfo()
        DisplayResults()

        ' A new run after the clear starts with no record of a change in points per subset.
        NumberOfPointsChanged = False
    End Sub

    ''' <summary>
    ''' Entries are inserted at index 0, so the newest value is always first. The Count grows by one
    ''' for each run that AddDataRow has started, which is how it detects a new run.
    ''' </summary>
    Private FirstSubsetIDX As List(Of Integer) = New List(Of Integer)
    ''' <summary>
    ''' Set by AddDataRow when a later run (counter &gt; 1) needs more points per subset than the
    ''' graph has.
    ''' </summary>
    Private NumberOfPointsChanged As Boolean = False
    Private EnhGrid As clsGridCopyPaste

    ' add the data to the form
    Public Sub DisplayInfo()
        'bind the Test Run list to the itemsource list and done
        ClsTestResultBindingSource.DataSource = lOwnerTest.colResults
        ' ResetBindings(False) refreshes the grid contents without a change of schema, even when
        ' the same collection is assigned again.
        ClsTestResultBindingSource.ResetBindings(False)

        ' update the graph info.
        If lOwnerTest.colResults.Count > 0 Then
            ' Both subtitles take part, head, channel and data reference from the first result
            ' only.
            With lOwnerTest.colResults(0)
                grfdata3d.PeString.SubTitle = String.Format("{0}|{1} ({2})|{3}", .PartID, .Head, .Channel, .DataReference)
                grfdata2d.PeString.SubTitle = String.Format("{0}|{1} ({2})|{3}", .PartID, .Head, .Channel, .DataReference)
            End With
        End If
        grfdata2d.PeString.MainTitle = lOwnerTest.TestIDandSetup

    End Sub

    Private RsltItemsCPY As List(Of String) = New List(Of String)
    Private SwItemCPY As List(Of String) = New List(Of String)

    ''' <summary>
    ''' When rsList is omitted, run 0 is shown. Only the first index is used. An index at or beyond
    ''' the result count unbinds all result grids instead.
    ''' </summary>
    Public Sub DisplayResults(Optional ByVal rsList As Int32() = Nothing)
        If rsList Is Nothing Then ReDim rsList(0)

        'reload the checked records onto the form
        Dim rs As Integer = rsList(0) 'for now we just attach the first...

        If rs < lOwnerTest.colResults.Count Then
            Dim res As ResultNet = lOwnerTest.colResults(rs)

            'clear the bindingcontexts
            clsQSTTestNET.ClearBindings(Me.BindingContext, New DataGridView() {grdStats, grdResults, grdResultParams})

            ' Old bindings are cleared first so that the grids do not keep a currency manager tied
            ' to the previous result's tables.
            grdResults.DataSource = res.Data.DefaultView

            'add stats columns manually if added after start of run...
            'this needs to be done manually because the statistics are done by the array entries

            If grdStats.Columns.Count < res.Results.Columns.Count Then
                ' Stats columns are appended for any result columns added since the grid was
                ' built. Each copies the cell template of column 1 and binds by column name.
                ' Example: a grid with 4 columns and a table with 6 gets columns for table columns
                ' 4 and 5.
                For j As Int32 = grdStats.Columns.Count To res.Results.Columns.Count - 1
                    Dim colname = res.Results.Columns(j).ColumnName
                    grdStats.Columns.Add(New DataGridViewColumn(grdStats.Columns(1).CellTemplate) With {.HeaderText = colname,
                                                                                                                .DataPropertyName = colname})
                Next
            End If
            grdStats.DataSource = res.Results.DefaultView

            ' Parameters are wrapped in a new BindingList of key/value pairs so the grid can
            ' display them.
            grdResultParams.DataSource = New BindingList(Of KeyValuePair(Of String, Object))(res.Parameters)
            TestGradeTypeBindingSource.DataSource = res.Grades
            TestGradeTypeBindingSource.ResetBindings(False)

            ' The visible graph is redrawn after the grids are rebound.
            ShowSubsets(rsList)
        Else
            grdResults.DataSource = Nothing
            grdStats.DataSource = Nothing
            grdResultParams.DataSource = Nothing
            TestGradeTypeBindingSource.DataSource = Nothing
        End If

    End Sub

    ''' <summary>
    ''' The visible graph is rebuilt and invalidated, so the repaint happens on the next paint
    ''' message.
    ''' </summary>
    Private Sub ShowSubsets(ByVal rslist As Int32())
        ' when using the DataGridview, the rowindex is selected; refresh the grfdata from this info.
        If grfdata2d.Visible Then
            With grfdata2d
                .PeFunction.ReinitializeResetImage()
                .Invalidate()
            End With
        Else
            With grfdata3d
                .PeFunction.ReinitializeResetImage()
                .Invalidate()
            End With
        End If

    End Sub

    ' assume that the datatable exists
    Public Sub AddDataRow(ByVal ColResultsCount As Integer, ByVal dtPoint As Int32, ByVal PointsPerSubset As Int32, subsnum As Integer)
        ' when a point should have its record added to the data structure
        Dim ssnum As Integer, U As Boolean
        ' ColResultsCount counts runs from the end of colResults. With 3 results and
        ' ColResultsCount = 1 the row comes from index 2. dtPoint is the row index in that
        ' result's Data table.
        Dim lResult As ResultNet = lOwnerTest.colResults(lOwnerTest.colResults.Count - ColResultsCount)

        ' The Data table layout this relies on: ResultToGraph gives the Y column, the
        ' second-to-last column holds the swept value (X), and the last column holds the subset
        ' label, which the 3D graph also uses as Z.
        Dim ResultToGraph As Short = lOwnerTest.ResultToGraph
        Dim swp As Short = CShort(lResult.Data.Columns.Count - 2)
        Dim xval As Single
        If lOwnerTest.TwoDPlot Then
            ' assign data to the datagraph.  
            With grfdata2d

                'check if new subset
                If ColResultsCount > FirstSubsetIDX.Count Then
                    'yes, so add to list
                    Dim lastidx As Int32 = FirstSubsetIDX(0) + lOwnerTest.colResults(lOwnerTest.colResults.Count - ColResultsCount + 1).Data.Columns.Count - 1
                    ' This branch is reached only when ColResultsCount is at least 2, since the
                    ' list always has one or more entries, so index Count - ColResultsCount + 1
                    ' stays in range. Example: list {0}, counter 2, colResults(1) with 5 columns
                    ' gives 0 + 5 - 1 = 4, and the list becomes {4, 0}.
                    FirstSubsetIDX.Insert(0, lastidx)

                    ' Index -1 resets the subset selection, so a new run starts with an empty list
                    ' of graphed subsets before ssnum is added below.
                    .PeData.RandomSubsetsToGraph(-1) = 0 'this automatically sets the number of subsets to graph...
                    U = True
                End If

                ' Points per subset only grows and never shrinks, so runs with fewer points keep
                ' the larger width.
                If .PeData.Points < PointsPerSubset Then
                    'is this change in PointsPerSubset due to differences in number of points/subset 
                    'between different runs?
                    NumberOfPointsChanged = (ColResultsCount > 1)

                    .PeData.Points = PointsPerSubset
                    U = True
                End If

                ' The flat row index is split into a subset and a point within it. Example:
                ' dtPoint 23 with 10 points per subset gives subset 2, point 3.
                ssnum = dtPoint \ PointsPerSubset

                ' Subset styling and labels are applied only when the subset count must grow or an
                ' earlier step flagged a layout change (U).
                If .PeData.Subsets < 1 + ssnum Or U Then
                    .PeData.Subsets = 1 + ssnum

                    ' set the subset colors, in HSV: U, S, V.
                    Dim Lalpha As Color = Color.White
                    Dim LineType As Integer
                    ' White returned by GetSeriesColor means the graph keeps its own default
                    ' colour for this subset.
                    lOwnerTest.GetSeriesColor(ColResultsCount, ssnum, Lalpha, LineType)
                    If Lalpha <> Color.White Then
                        .PePlot.SubsetColors(ssnum) = Lalpha
                    End If
                    .PeString.YAxisLabel = lResult.Data.Columns(ResultToGraph).ColumnName
                    .PeString.XAxisLabel = lResult.Data.Columns(swp).ColumnName

                    .PePlot.SubsetLineTypes(ssnum) = CType(LineType, Enums.LineType)

                    ' Each subset is labelled with the last-column value of the row that opened
                    ' it.
                    .PeString.SubsetLabels(ssnum) = lResult.Data.Rows(dtPoint)(lResult.Data.Columns.Count - 1).ToString

                End If
                ' X goes through ToString and myCDbl, while Y is cast directly with CSng.
                xval = CSng(myCDbl(lResult.Data.Rows(dtPoint)(swp).ToString))
                .PeData.X(dtPoint \ PointsPerSubset, dtPoint Mod PointsPerSubset) = xval
                .PeData.Y(dtPoint \ PointsPerSubset, dtPoint Mod PointsPerSubset) = CSng(lResult.Data.Rows(dtPoint)(ResultToGraph))

                'add this subset to the selection list
                .PeData.RandomSubsetsToGraph(ssnum) = ssnum

                ' U is set just before the test, so every point triggers a full reinitialize and
                ' repaint of the graph.
                U = True
                If U Then
                    .PeFunction.ReinitializeResetImage()
                    .Invalidate()

                    ' Cleared after each plotted point.
                    grfDataRefreshed = False
                Else
                    .PeConfigure.CacheBmp = True
                    .PeSpecial.AutoImageReset = False
                    .PeFunction.PartialReinitializeResetImage()
                    .Invalidate()

                    grfDataRefreshed = False
                End If

            End With
        Else
            With grfdata3d

                'check if new subset
                If ColResultsCount > FirstSubsetIDX.Count Then
                    'yes, so add to list
                    Dim lastidx As Int32 = FirstSubsetIDX(0) + lOwnerTest.colResults(lOwnerTest.colResults.Count - ColResultsCount + 1).Data.Columns.Count - 1
                    ' This is the same new-run bookkeeping as the 2D branch. The 3D graph has no
                    ' subset selection list to reset.
                    FirstSubsetIDX.Insert(0, lastidx)

                    U = True
                End If

                ' The camera angle is set together with the point count, so each time the point
                ' count grows the view is reset to this height and rotation.
                If .PeData.Points < PointsPerSubset Then
                    'is this change in PointsPerSubset due to differences in number of points/subset 
                    'between different runs?
                    NumberOfPointsChanged = (ColResultsCount > 1)

                    .PeData.Points = PointsPerSubset

                    'set the camera angle
                    .PePlot.ViewingHeight = 15
                    .PePlot.DegreeOfRotation = 314
                    U = True
                End If

                ' The subset and point split works the same way as in the 2D branch.
                ssnum = dtPoint \ PointsPerSubset

                If .PeData.Subsets < 1 + ssnum Or U Then
                    .PeData.Subsets = 1 + ssnum

                    ' set the subset colors, in HSV: U, S, V.
                    Dim Lalpha As Color = Color.White
                    Dim LineType As Integer
                    lOwnerTest.GetSeriesColor(ColResultsCount, ssnum, Lalpha, LineType)
                    If Lalpha <> Color.White Then
                        .PePlot.SubsetColors(ssnum) = Lalpha
                    End If
                    .PeString.YAxisLabel = lResult.Data.Columns(ResultToGraph).ColumnName
                    .PeString.XAxisLabel = lResult.Data.Columns(swp).ColumnName

                    .PePlot.SubsetLineTypes(ssnum) = CType(LineType, Enums.LineType)

                    ' In 3D the waterfall subsets are labelled from the last column, which is also
                    ' named on the Z axis.
                    .PeString.SubsetLabels(ssnum) = CStr(lResult.Data.Rows(dtPoint)(lResult.Data.Columns.Count - 1))

                    'actually sets the labels for the waterfall subsets...
                    .PeString.ZAxisLabel = lResult.Data.Columns(lResult.Data.Columns.Count - 1).ColumnName

                    'set image to 600dpi
                    .PeSpecial.DpiX = 600
                    ' Rendering options (600 dpi, high-quality antialiasing, bitmap caching, no
                    ' focal rectangle or dialog style) are applied again each time the subset
                    ' layout changes.
                    .PeSpecial.DpiY = 600

                    'antialiasing causes problems with RGB PEImaging/PEAnimation
                    .PeConfigure.RenderEngine = Enums.RenderEngine.HiQualityAA
                    .PeConfigure.AntiAliasGraphics = True
                    .PeConfigure.AntiAliasText = True
                    .PeConfigure.PrepareImages = True
                    .PeConfigure.CacheBmp = True
                    .PeUserInterface.Allow.FocalRect = False
                    .PeUserInterface.Dialog.Style = False
                End If
                ' Point labels on the 3D axis come from the swept value. Later runs overwrite the
                ' label at the same point position.
                .PeString.PointLabels(dtPoint Mod PointsPerSubset) = CStr(lResult.Data.Rows(dtPoint)(swp))

                .PeData.X(dtPoint \ PointsPerSubset, dtPoint Mod PointsPerSubset) = CSng(lResult.Data.Rows(dtPoint)(swp))
                .PeData.Y(dtPoint \ PointsPerSubset, dtPoint Mod PointsPerSubset) = CSng(lResult.Data.Rows(dtPoint)(ResultToGraph))
                ' Z takes the last column's value, which is the same value that labels the
                ' subsets.
                .PeData.Z(dtPoint \ PointsPerSubset, dtPoint Mod PointsPerSubset) = CSng(lResult.Data.Rows(dtPoint)(lResult.Data.Columns.Count - 1))
                U = True
                If U Then
                    ' Any change to 3D data needs its polygons rebuilt before the image reset, or
                    ' the bars would not show the new values.
                    Api.PEreconstruct3dpolygons(.PeSpecial.HObject)
                    .PeFunction.ResetImage(0, 0)
                    .Invalidate()

                    grfDataRefreshed = False
                Else
                    .PeConfigure.CacheBmp = True
                    .PeSpecial.AutoImageReset = False
                    .PeFunction.PartialReinitializeResetImage()
                    .Invalidate()

                    grfDataRefreshed = False
                End If

            End With
        End If

    End Sub

    Private grfDataRefreshed As Boolean = False


    ''' <summary>
    ''' Accepts a List(Of ResultNet) dragged from another sweep test control. A drop is taken only
    ''' when the first item comes from a test whose name starts with this TestID but is not this
    ''' exact TestIDandSetup.
    ''' </summary>
    Private Sub grdInfo_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles grdInfo.DragDrop
        ' check if the item can be dropped here
        Try
            Dim files As New List(Of ResultNet)
            ' GetData returns Nothing when the drag carries no data of this list type, and the
            ' check below handles that.
            files = CType(e.Data.GetData(files.GetType), List(Of ResultNet))

            If files IsNot Nothing Then
                If files.Count > 0 AndAlso
                        files(0).TestName <> lOwnerTest.TestIDandSetup AndAlso
                        files(0).TestName.StartsWith(lOwnerTest.TestID) Then
                    'add the result(s) to the results and redo the plot

                    For Each lTestR As ResultNet In files
                        ' Dropped results go to the front of colResults. AddTestRun receives the
                        ' count after each insert, so it grows by one per dropped result.
                        lOwnerTest.colResults.Insert(0, lTestR)
                        lOwnerTest.AddTestRun(lOwnerTest.colResults.Count)
                    Next

                    ' The run list and first run are redisplayed once, after all results are
                    ' inserted.
                    DisplayInfo()
                    DisplayResults()
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("grdInfo_DragDrop", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' When leaving a row, the first selected row is displayed, so the grids follow the selection.
    ''' </summary>
    Private Sub grdInfo_RowLeave(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdInfo.RowLeave
        If grdInfo.SelectedRows.Count >= 1 Then
            'call the same function as when a new result is selected
            DisplayResults({grdInfo.SelectedRows(0).Index})
        End If
    End Sub

    ''' <summary>
    ''' The current cell's row is displayed.
    ''' </summary>
    Private Sub grdInfo_SelectionChanged(sender As Object, e As EventArgs) Handles grdInfo.SelectionChanged
        'the results grid can not be selected
        If grdInfo.CurrentCell IsNot Nothing Then
            'call the same function as when a new result is selected
            DisplayResults({grdInfo.CurrentCell.RowIndex})
        End If
    End Sub

    ''' <summary>
    ''' Only the 2D graph's zoom is undone.
    ''' </summary>
    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        grfdata2d.PeFunction.UndoZoom()
    End Sub

    ''' <summary>
    ''' The owner test's ClearResults receives True.
    ''' </summary>
    Private Sub btnClearResults_Click(sender As System.Object, e As System.EventArgs) Handles btnClearResults.Click
        lOwnerTest.ClearResults(True)
    End Sub


    ''' <summary>
    ''' All selected row indices are collected, or every row index when none is selected, and the
    ''' array is passed to ShowSubsets.
    ''' </summary>
    Private Sub btnShowAll_Click(sender As Object, e As EventArgs) Handles btnShowAll.Click
        Dim i As Integer

        'load selected rows in array
        Dim SelectedRows(grdInfo.Rows.Count - 1) As Integer

        If grdInfo.SelectedRows.Count > 0 Then
            For i = 0 To grdInfo.SelectedRows.Count - 1
                SelectedRows(i) = grdInfo.SelectedRows(i).Index
            Next
            ' After the loop i equals the selected count, so the array is cut down to exactly that
            ' many entries. Example: 3 selected in 10 rows gives ReDim (2), which leaves 3
            ' elements.
            ReDim Preserve SelectedRows(i - 1)
        Else
            For i = 0 To grdInfo.Rows.Count - 1
                SelectedRows(i) = i
            Next
        End If


        Try
            ShowSubsets(SelectedRows)
        Catch ex As Exception
            ExceptionHandler("btnShowAll", ex, ErrModID)
        End Try

    End Sub


    ''' <summary>
    ''' Each click toggles whether the parameter panel is collapsed.
    ''' </summary>
    Private Sub ShowHideTestParametersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuShowHideParams.Click
        pnlParamResult.Panel1Collapsed = Not pnlParamResult.Panel1Collapsed

    End Sub

    Private Sub ShowHideInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowHideInfoToolStripMenuItem.Click
        pnlInfoPlot.Panel1Collapsed = Not pnlInfoPlot.Panel1Collapsed
    End Sub

    ''' <summary>
    ''' While the statistics submenu is open, the parent context menu stays open too, so several
    ''' statistics can be toggled in turn. Only the CLOSE item turns auto-close back on.
    ''' </summary>
    Private Sub StatisticsToolStripMenuItem_DropDownOpened(sender As Object, e As EventArgs) Handles StatisticsToolStripMenuItem.DropDownOpened
        contextMenuParams.AutoClose = False
    End Sub

    ''' <summary>
    ''' Auto-close is restored first, so the menu behaves normally the next time it opens, and then
    ''' both menus are closed.
    ''' </summary>
    Private Sub CLOSEToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CLOSEToolStripMenuItem.Click
        contextMenuParams.AutoClose = True
        StatisticsToolStripMenuItem.DropDown.Close()
        contextMenuParams.Close()
    End Sub

    ''' <summary>
    ''' A copy effect is offered on entry, and DragOver then narrows it with the same acceptance
    ''' rule that DragDrop uses.
    ''' </summary>
    Private Sub grdInfo_DragEnter(sender As Object, e As DragEventArgs) Handles grdInfo.DragEnter
        e.Effect = DragDropEffects.Copy 'allow drop
    End Sub

    Private Sub grdInfo_DragOver(sender As Object, e As DragEventArgs) Handles grdInfo.DragOver
        Try
            Dim files As New List(Of ResultNet)
            files = CType(e.Data.GetData(files.GetType), List(Of ResultNet))

            If files IsNot Nothing Then
                ' This matches the DragDrop condition, so the cursor shows a drop as allowed only
                ' when it would be accepted.
                If files.Count > 0 AndAlso
                        files(0).TestName <> lOwnerTest.TestIDandSetup AndAlso
                        files(0).TestName.StartsWith(lOwnerTest.TestID) Then
                    e.Effect = DragDropEffects.Copy 'allow drop
                Else
                    e.Effect = DragDropEffects.None 'Else not
                End If
            Else
                e.Effect = DragDropEffects.None 'Else not
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Holding the right button while moving starts a drag that carries the selected runs as a
    ''' List(Of ResultNet).
    ''' </summary>
    Private Sub grdInfo_MouseMove(sender As Object, e As MouseEventArgs) Handles grdInfo.MouseMove
        Dim row As DataGridViewRow
        If e.Button = Windows.Forms.MouseButtons.Right And grdInfo.SelectedRows.Count > 0 Then

            Dim ResultlData As New List(Of ResultNet)

            For Each row In grdInfo.SelectedRows
                ' Grid row indices are used directly as colResults indices, because grdInfo is
                ' bound to that collection in the same order.
                ResultlData.Add(lOwnerTest.colResults(row.Index))
            Next

            grdInfo.DoDragDrop(ResultlData, DragDropEffects.Copy)
        End If
    End Sub

    Private Sub UpdateStats(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim menu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        If menu.Checked Then
            ' A checked item shows its statistic, so its bit is cleared. Example: Tag "4" clears
            ' bit value 16. Unchecked sets the bit to hide the column.
            lOwnerTest.StatsToHide = lOwnerTest.StatsToHide And Not (1 << CInt(myCDbl(CStr(menu.Tag))))
        Else
            lOwnerTest.StatsToHide = lOwnerTest.StatsToHide Or (1 << CInt(myCDbl(CStr(menu.Tag))))
        End If

        ' The stats grid's columns are refreshed from the updated mask.
        clsQSTTestNET.RefreshStatColumns(grdStats, lOwnerTest.StatsToHide)
        menu = Nothing
    End Sub

    Private Sub ucGenericTestForm_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        If Not lOwnerTest Is Nothing Then
            ' The test's parameters are saved, and the reference to the test is dropped, when the
            ' control is disposed.
            lOwnerTest.StoreParameters()
            lOwnerTest = Nothing
        End If
    End Sub


    ' subclass any special methods here

    Public ReadOnly Property LongLabel As String Implements iQSTUserControl.LongLabel
        Get
            ' The long and short labels are the same TestIDandSetup string.
            Return lOwnerTest.TestIDandSetup
        End Get
    End Property

    Public ReadOnly Property ShortLabel As String Implements iQSTUserControl.ShortLabel
        Get
            Return lOwnerTest.TestIDandSetup
        End Get
    End Property

    ''' <summary>
    ''' The control itself is returned as the menu UserControl.
    ''' </summary>
    Public ReadOnly Property MenuPTR As Windows.Forms.UserControl Implements iQSTUserControl.MenuPTR
        Get
            Return CType(Me, Windows.Forms.UserControl)
        End Get
    End Property

    ''' <summary>
    ''' These delegate fields point at this control's display, clear, data and chart methods.
    ''' GetChart uses ptrGetChart to re-invoke itself on the UI thread.
    ''' </summary>
    Public ptrDisplayInfo As Windows.Forms.MethodInvoker = AddressOf DisplayInfo
    Private ptrDisplayResult As clsQSTTestNET.dDisplayResult = AddressOf DisplayResults
    Private ptrClearResults As clsQSTTestNET.dClearResults = AddressOf ClearResults
    Private ptrNewData As clsQSTTestNET.dNewData = AddressOf AddDataRow
    Public ptrInitSubTests As Windows.Forms.MethodInvoker = AddressOf OpenTestMenus
    Private ptrGetChart As iQSTUserControl.dGetChart = AddressOf GetChart


    ''' <summary>
    ''' Renders the active graph as an EMF image of the requested size and loads it into an Image.
    ''' </summary>
    Public Function GetChart(SizeXmm As Integer, SizeYmm As Integer) As System.Drawing.Image Implements iQSTUserControl.GetChart
        ' A call from another thread is marshalled to the UI thread through Invoke with the same
        ' arguments, and that result is returned.
        If InvokeRequired Then
            Return CType(Invoke(ptrGetChart, New Object() {SizeXmm, SizeYmm}), System.Drawing.Image)
        End If

        ' Pending window messages are processed first, so any queued graph repaint is handled
        ' before the image is taken.
        System.Windows.Forms.Application.DoEvents()

        Dim oMemoryStream As IO.MemoryStream
        If lOwnerTest.TwoDPlot Then
            ' Both sizes are multiplied by 100 before being passed to the export. Example: 150 by
            ' 100 mm becomes 15000 by 10000.
            oMemoryStream = grfdata2d.PeFunction.Image.EmfToStream(100 * SizeXmm, 100 * SizeYmm, 0, 1, True)
        Else
            oMemoryStream = grfdata3d.PeFunction.Image.EmfToStream(100 * SizeXmm, 100 * SizeYmm, 0, 1, True)
        End If
        Dim m As System.Drawing.Image = Image.FromStream(oMemoryStream)
        oMemoryStream.Close()

        Return m

    End Function


    ''' <summary>
    ''' Returns whichever graph TwoDPlot selects, typed as Object because the 2D and 3D graph
    ''' controls differ.
    ''' </summary>
    Public ReadOnly Property grfdata As Object
        Get
            If lOwnerTest.TwoDPlot Then
                Return Me.grfdata2d
            Else
                Return Me.grfdata3d
            End If
        End Get
    End Property

    ''' <summary>
    ''' The preconditioning and stress forms are shown from their buttons, and then the buttons are
    ''' refreshed by RefreshStressBTNs.
    ''' </summary>
    Private Sub btnPreconditioning_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPreconditioning.Click
        lOwnerTest.PreConditioning.ShowForm()
        RefreshStressBTNs()
    End Sub

    Private Sub btnStress_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        lOwnerTest.Stress.ShowForm()
        RefreshStressBTNs()
    End Sub


End Class
