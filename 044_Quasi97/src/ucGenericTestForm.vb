Imports System.ComponentModel

''' <summary>
''' Base screen of a plug-in test: result list and chart on the left, the test's parameters and its
''' result grids on the right. A test screen inherits it, overrides RunTimeInit and, where it needs
''' to, the chart handlers; the owner test's events reach the screen through lOwnerTest.
''' </summary>
Public Class ucGenericTestForm
    Implements iQSTUserControl

    Private Const ErrModID As String = "ucGenericTestForm: "

    ''' <summary>
    ''' WithEvents: the assignment in RunTimeInit connects each Handles lOwnerTest.* handler, and
    ''' the Nothing assignment on Disposed disconnects them.
    ''' </summary>
    Public WithEvents lOwnerTest As clsQSTTestNET

    ''' <summary>
    ''' Entry n is the result whose data fills chart subset n.
    ''' </summary>
    Protected SubsetRsltCrossRef As New List(Of ResultNet)
    ''' <summary>
    ''' Set when the chart's point count grows while more than one result is plotted, or after a
    ''' drop inserts results; ShowSubsets then replots every result and clears it.
    ''' </summary>
    Protected NumberOfPointsChanged As Boolean = False
    ''' <summary>
    ''' Set False after each redraw request and True once grfdata has painted.
    ''' </summary>
    Protected grfDataRefreshed As Boolean = False

    ''' <summary>
    ''' Set by whoever wants a result's data columns plotted other than the screen's default: the
    ''' plotting method of data column datacolIDX of result rowidx. Left Nothing, the default is used.
    ''' </summary>
    Public Delegate Function dGetPlottingMethod(ByVal rowidx As Integer, ByVal datacolIDX As Integer) As Gigasoft.ProEssentials.Enums.SGraphPlottingMethods
    Public GetPlottingMethod As dGetPlottingMethod

    ''' <summary>
    ''' These delegates are made once per screen: the event handlers pass them to BeginInvoke, and
    ''' GetChart uses ptrGetChart to call itself on the control's thread.
    ''' </summary>
    Private ptrGetChart As New iQSTUserControl.dGetChart(AddressOf GetChart)
    Private ptrDisplayInfo As New MethodInvoker(AddressOf DisplayInfo)
    Private ptrDisplayResult As New clsQSTTestNET.dDisplayResult(AddressOf DisplayResults)
    Private ptrClearResults As New clsQSTTestNET.dClearResults(AddressOf ClearResults)
    Private ptrNewData As New clsQSTTestNET.dNewData(AddressOf AddSubset)

    Public Sub New()
        InitializeComponent()
        DoubleBufferedDGV(grdInfo, True)
        DoubleBufferedDGV(grdResults, True)
        DoubleBufferedDGV(grdStats, True)
        DoubleBufferedDGV(grdGrades, True)
        DoubleBufferedDGV(grdResultParams, True)
    End Sub

    ''' <summary>
    ''' Stays "" until RunTimeInit copies the test's Key.
    ''' </summary>
    Public Property OwnerTestKey As String = "" Implements iQSTUserControl.OwnerTestKey

    Public Property Activate As MethodInvoker Implements iQSTUserControl.Activate

    ''' <summary>
    ''' Reads lOwnerTest directly, so it throws NullReferenceException before RunTimeInit or after
    ''' disposal; ShortLabel gives the same text.
    ''' </summary>
    Public ReadOnly Property LongLabel As String Implements iQSTUserControl.LongLabel
        Get
            Return lOwnerTest.TestIDandSetup
        End Get
    End Property

    Public ReadOnly Property ShortLabel As String Implements iQSTUserControl.ShortLabel
        Get
            Return lOwnerTest.TestIDandSetup
        End Get
    End Property

    Public ReadOnly Property MenuPTR As System.Windows.Forms.UserControl Implements iQSTUserControl.MenuPTR
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Links the screen to its test and plots the results the test already holds.
    ''' </summary>
    Public Overridable Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET) Implements iQSTUserControl.RunTimeInit
        lOwnerTest = OwnerTestptr
        OwnerTestKey = lOwnerTest.Key

        ' The chart starts as one subset of one point at (0,0), the same empty state that
        ' ClearResults restores.
        With grfdata
            .PeData.Points = 1
            .PeData.Subsets = 1
            .PeData.X(0, -1) = 0
            .PeData.Y(0, -1) = 0
            .PeString.MainTitle = lOwnerTest.TestIDandSetup
            .PeString.SubTitle = ""
        End With

        ' A set bit n of StatsToHide hides the statistic whose menu item has Tag n. E.g.
        ' StatsToHide = 4 leaves the Tag "2" item unchecked (4 And (1 << 2) = 4) and the others
        ' checked.
        Dim statidx As Long = lOwnerTest.StatsToHide
        For Each mnuitem As ToolStripMenuItem In StatisticsToolStripMenuItem.DropDownItems
            ' Tag 0 is CLOSE, which has no statistic bit.
            If Val(mnuitem.Tag) <> 0 Then
                mnuitem.Checked = ((statidx And (1 << CInt(Val(mnuitem.Tag)))) = 0)
                AddHandler mnuitem.Click, AddressOf UpdateStats
            End If
        Next
        ' The dropdown stays open while items are toggled; the CLOSE item closes it together with
        ' the context menu.
        StatisticsToolStripMenuItem.DropDown.AutoClose = False
        clsQSTTestNET.RefreshStatColumns(grdStats, lOwnerTest.StatsToHide)

        Try
            If lOwnerTest.colResults.Count > 0 Then
                ' With 3 results, rsidx 0, 1, 2 pass ColResultsCount 3, 2, 1, which AddSubset
                ' turns back into indices 0, 1, 2. Results are therefore plotted, and take their
                ' subsets, in list order.
                For rsidx As Integer = 0 To lOwnerTest.colResults.Count - 1
                    ' Column 0 of the data holds X; every other column is one subset. Plotted by this
                    ' class's AddSubset: a screen's override plots single points of its own test, which
                    ' the screen links only after this base RunTimeInit returns.
                    For subs As Integer = 1 To lOwnerTest.colResults(rsidx).Data.Columns.Count - 1
                        MyClass.AddSubset(lOwnerTest.colResults.Count - rsidx, subs, -1, -1)
                    Next
                Next
                DisplayInfo()
                DisplayResults()
            End If
        Catch ex As Exception
            ' Any failure is reported through ExceptionHandler, and the screen stays as far as it
            ' got.
            ExceptionHandler("RunTimeInit ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Test events can arrive off the UI thread; BeginInvoke queues the work on the control's thread.
    ''' </summary>
    Protected Overridable Sub OnResultsCleared(ByVal doRefreshMenu As Boolean) Handles lOwnerTest.ResultsCleared
        ' doRefreshMenu reaches ClearResults, which resets the chart either way but redraws and
        ' rebinds only when it is True.
        Me.BeginInvoke(ptrClearResults, doRefreshMenu)
    End Sub

    Protected Overridable Sub onNewDataAvailable(ByVal ColResultsCount As Integer, ByVal colidx As Integer, ByVal DataPointNum As Integer, ByVal subsnum As Integer) Handles lOwnerTest.NewDataAvailable
        ' The four event values go unchanged to AddSubset through dNewData; with DataPointNum >= 0
        ' only that row of the subset is written.
        Me.BeginInvoke(ptrNewData, ColResultsCount, colidx, DataPointNum, subsnum)
    End Sub

    Protected Overridable Sub onNewInfoAvailable() Handles lOwnerTest.NewInfoAvailable
        Me.BeginInvoke(ptrDisplayInfo)
    End Sub

    Protected Overridable Sub onNewResultsAvailable(ByVal rsList As Integer()) Handles lOwnerTest.NewResultsAvailable
        ' rsList is an Integer(), not an Object(), so BeginInvoke passes the whole array as one
        ' argument.
        Me.BeginInvoke(ptrDisplayResult, rsList)
    End Sub

    Public Sub ClearResults(Optional ByVal DoRefreshMenu As Boolean = False)
        ' The chart is always cut back to one subset of one point and the cross-reference emptied,
        ' so the next AddSubset numbers subsets from 0. Without DoRefreshMenu the chart is not
        ' asked to redraw.
        SubsetRsltCrossRef.Clear()
        grfdata.PeData.Subsets = 1
        grfdata.PeData.Points = 1
        grfdata.PeData.X(0, -1) = 0
        grfdata.PeData.Y(0, -1) = 0
        If DoRefreshMenu Then
            grfdata.PeFunction.ReinitializeResetImage()
            grfdata.Invalidate()
            grfDataRefreshed = False
            DisplayInfo()
            DisplayResults()
        End If
        ' No results remain to be replotted, so any pending replot is dropped.
        NumberOfPointsChanged = False
    End Sub

    Public Sub DisplayInfo()
        If lOwnerTest Is Nothing Then Exit Sub
        ' Detached while rebinding so the current-cell change does not show a result midway.
        RemoveHandler grdInfo.CurrentCellChanged, AddressOf grdInfo_CurrentCellChanged
        grdInfo.DataSource = Nothing
        grdInfo.DataSource = New BindingList(Of ResultNet)(lOwnerTest.colResults)
        AddHandler grdInfo.CurrentCellChanged, AddressOf grdInfo_CurrentCellChanged
        ' The title follows TestIDandSetup each time the result list is rebound.
        grfdata.PeString.MainTitle = lOwnerTest.TestIDandSetup
    End Sub

    ''' <summary>
    ''' Only rsList(0) fills the grids, but the whole list goes to ShowSubsets so the chart can show
    ''' several results. Nothing becomes {0}; an index at or past Count unbinds the grids and sets
    ''' the subtitle to "-" without touching the chart.
    ''' </summary>
    Public Sub DisplayResults(Optional ByVal rsList As Integer() = Nothing)
        If lOwnerTest Is Nothing Then Exit Sub
        If rsList Is Nothing Then ReDim rsList(0)
        Dim rsidx As Integer = rsList(0)

        If rsidx < lOwnerTest.colResults.Count Then
            Dim theResultNet As ResultNet = lOwnerTest.colResults(rsidx)
            grdResults.DataSource = theResultNet.Data.DefaultView
            ' Result columns past the eight statistics (one per cycle) get their own grid columns.
            For col As Integer = grdStats.Columns.Count To theResultNet.Results.Columns.Count - 1
                ' Columns are only ever added, so grdStats keeps the widest set seen. E.g. 8 grid
                ' columns and an 11-column table add columns 8, 9 and 10, bound by name.
                Dim newcol As New DataGridViewTextBoxColumn
                newcol.HeaderText = theResultNet.Results.Columns(col).ColumnName
                newcol.DataPropertyName = newcol.HeaderText
                grdStats.Columns.Add(newcol)
            Next
            grdStats.DataSource = theResultNet.Results.DefaultView
            grdResultParams.DataSource = New BindingList(Of KeyValuePair(Of String, Object))(theResultNet.Parameters)
            grdGrades.DataSource = New BindingList(Of TestGradeType)(theResultNet.Grades)
            ShowSubsets(rsList)
            ' E.g. PartID "P1", Head 2 and DataReference "R7" give "ID=P1 Hd=2 DR=R7".
            grfdata.PeString.SubTitle = "ID=" & theResultNet.PartID & " Hd=" & theResultNet.Head & " DR=" & theResultNet.DataReference
        Else
            grdResults.DataSource = Nothing
            grdStats.DataSource = Nothing
            grdResultParams.DataSource = Nothing
            grdGrades.DataSource = Nothing
            grfdata.PeString.SubTitle = "-"
        End If
    End Sub

    ''' <summary>
    ''' Shows the subsets of the results whose indices are in rslist, first replotting every result
    ''' when the point count has grown.
    ''' </summary>
    Protected Overridable Sub ShowSubsets(ByVal rslist As Integer())
        Dim j As Integer = 0
        Try
            ' Points is read before Subsets is cut to 1 and written back after, so the grown point
            ' count survives. Every result is then replotted through the overridable AddSubset, in
            ' list order.
            If NumberOfPointsChanged Then
                Dim keepPoints As Integer = grfdata.PeData.Points
                grfdata.PeData.Subsets = 1
                grfdata.PeData.Points = keepPoints
                SubsetRsltCrossRef.Clear()
                For rsidx As Integer = 0 To lOwnerTest.colResults.Count - 1
                    For sb As Integer = 1 To lOwnerTest.colResults(rsidx).Data.Columns.Count - 1
                        AddSubset(lOwnerTest.colResults.Count - rsidx, sb, -1, -1)
                    Next
                Next
                NumberOfPointsChanged = False
            End If

            ' j counts the entries written to RandomSubsetsToGraph, which are filled from 0 in
            ' rslist order.
            grfdata.PeData.RandomSubsetsToGraph(-1) = 0
            For rsidx As Integer = 0 To UBound(rslist)
                ' Indices at or past Count are skipped without error.
                If rslist(rsidx) < lOwnerTest.colResults.Count Then
                    Dim theResultNet As ResultNet = lOwnerTest.colResults(rslist(rsidx))
                    ' Every subset whose cross-reference entry is this result is listed. E.g. with
                    ' [A, A, B] and rslist {1}, where colResults(1) is B, only subset 2 is
                    ' graphed.
                    For sb As Integer = 0 To SubsetRsltCrossRef.Count - 1
                        If SubsetRsltCrossRef(sb) Is theResultNet Then
                            grfdata.PeData.RandomSubsetsToGraph(j) = sb
                            j = j + 1
                        End If
                    Next
                End If
            Next
            grfdata.PeFunction.ReinitializeResetImage()
            grfdata.Invalidate()
            grfDataRefreshed = False
        Catch ex As Exception
            ExceptionHandler("ShowSubsets", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Plots data column colIDX of a result against its column 0 as one chart subset. ColResultsCount
    ''' counts from the end of colResults (1 is the newest run); DataPointNum >= 0 writes that row only.
    ''' </summary>
    Public Overridable Sub AddSubset(ByVal ColResultsCount As Integer, ByVal colIDX As Integer, Optional ByVal DataPointNum As Integer = -1, Optional ByVal subsnum As Short = -1)
        Try
            ' ColResultsCount counts back from the end: with 3 results, 1 gives index 2 and 3
            ' gives index 0.
            Dim resultIdx As Integer = lOwnerTest.colResults.Count - ColResultsCount
            Dim theResultNet As ResultNet = lOwnerTest.colResults(resultIdx)
            Dim rows As DataRowCollection = theResultNet.Data.Rows

            ' By default data column n goes to subset offset n - 1, so column 1 becomes the
            ' result's first subset.
            If subsnum < 0 Then subsnum = CShort(colIDX - 1)

            ' FindIndex returns the first entry for this result, which is the base of its block of
            ' subsets.
            Dim rsidx As Integer = SubsetRsltCrossRef.FindIndex(Function(r As ResultNet) r Is theResultNet)
            If rsidx < 0 Then
                ' A result not yet plotted starts after the subsets already in use.
                rsidx = SubsetRsltCrossRef.Count
                SubsetRsltCrossRef.Add(theResultNet)
            End If

            ' Points only grows, to the longest result seen; e.g. 100 points and a 150-row result
            ' make it 150. Shorter results were plotted before the growth, so with more than one
            ' result a replot is flagged for ShowSubsets.
            If grfdata.PeData.Points < rows.Count Then
                NumberOfPointsChanged = (lOwnerTest.colResults.Count > 1)
                grfdata.PeData.Points = rows.Count
            End If

            ' Trace with an empty cross-reference and result A holding columns X, Y1 and Y2:
            ' column 1 gets base 0 and subset 0, and column 2 finds base 0 and gets subset 1.
            Dim subsidx As Integer = rsidx + subsnum
            If subsidx >= grfdata.PeData.Subsets Then grfdata.PeData.Subsets = subsidx + 1
            ' Padding makes entry n name the result of subset n. In the trace the list becomes [A,
            ' A], so a later result B gets base 2 and each result's subsets stay consecutive.
            While subsidx >= SubsetRsltCrossRef.Count
                SubsetRsltCrossRef.Add(theResultNet)
            End While

            Dim first As Integer = 0, last As Integer = rows.Count - 1
            ' A DataPointNum past the last row leaves first greater than last (e.g. 7 with 5 rows
            ' gives 7 to 4), so nothing is written.
            If DataPointNum >= 0 Then
                first = DataPointNum
                last = Math.Min(DataPointNum, rows.Count - 1)
            End If
            For i As Integer = first To last
                ' Column 0 gives X and column colIDX gives Y, each through CellValue.
                grfdata.PeData.X(subsidx, i) = CellValue(rows(i).Item(0))
                grfdata.PeData.Y(subsidx, i) = CellValue(rows(i).Item(colIDX))
            Next

            grfdata.PeString.SubsetLabels(subsidx) = theResultNet.Data.Columns(colIDX).ColumnName
            Dim mycolor As System.Drawing.Color
            Dim linePattern As Integer
            ' The color and line pattern left in mycolor and linePattern by GetSeriesColor for
            ' this run and column are applied to the subset.
            lOwnerTest.GetSeriesColor(ColResultsCount, colIDX, mycolor, linePattern)
            grfdata.PePlot.SubsetLineTypes(subsidx) = linePattern
            grfdata.PePlot.SubsetColors(subsidx) = mycolor

            ' The image is rebuilt and invalidated; grfDataRefreshed stays False until the next
            ' Paint.
            grfdata.PeFunction.ReinitializeResetImage()
            grfdata.Invalidate()
            grfDataRefreshed = False
        Catch ex As Exception
            ' Any error is reported through ExceptionHandler rather than raised to the caller.
            ExceptionHandler("AddSubset ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' An empty or non-numeric cell is plotted as the chart's null value.
    ''' </summary>
    Private Function CellValue(ByVal v As Object) As Double
        ' E.g. the string "2.5" is numeric and plots as 2.5, while DBNull or "n/a" plots as
        ' NullDataValue.
        If IsDBNull(v) OrElse Not IsNumeric(v) Then Return grfdata.PeData.NullDataValue
        Return CDbl(v)
    End Function

    ''' <summary>
    ''' Returns the chart drawn at SizeXmm x SizeYmm (at 96 dpi).
    ''' </summary>
    Public Overridable Function GetChart(ByVal SizeXmm As Integer, ByVal SizeYmm As Integer) As System.Drawing.Image Implements iQSTUserControl.GetChart
        ' Called off the UI thread, the method marshals itself with Invoke, which waits and
        ' returns the image, unlike the BeginInvoke used for test events.
        If Me.InvokeRequired Then
            Return CType(Me.Invoke(ptrGetChart, SizeXmm, SizeYmm), System.Drawing.Image)
        End If
        ' Millimetres become pixels at 96 dpi: 100 mm gives 100 * 96 / 25.4 = 377.95, rounded to
        ' 378. Zero or negative sizes become 1 pixel.
        Dim w As Integer = Math.Max(1, CInt(SizeXmm * 96 / 25.4))
        Dim h As Integer = Math.Max(1, CInt(SizeYmm * 96 / 25.4))
        Dim oldSize As System.Drawing.Size = grfdata.Size
        Dim oldDock As DockStyle = grfdata.Dock
        Dim bmp As New System.Drawing.Bitmap(w, h)
        ' Docking is lifted first because a docked control takes its size from its parent; size
        ' and dock are restored after drawing.
        grfdata.Dock = DockStyle.None
        grfdata.Size = New System.Drawing.Size(w, h)
        grfdata.DrawToBitmap(bmp, New System.Drawing.Rectangle(0, 0, w, h))
        grfdata.Size = oldSize
        grfdata.Dock = oldDock
        ' The new Bitmap belongs to the caller, who must dispose it.
        Return bmp
    End Function

    Public Sub PickResult(ByVal rsidx As Short) Implements iQSTUserControl.PickResult
        DisplayResults(New Integer() {rsidx})
    End Sub

    Protected Overridable Sub btnShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAll.Click
        Dim sbsetidx As New List(Of Integer)
        ' Selected rows are graphed if there are any, otherwise every row; with an empty grid
        ' nothing is done.
        If grdInfo.SelectedRows.Count > 0 Then
            For Each row As DataGridViewRow In grdInfo.SelectedRows
                sbsetidx.Add(row.Index)
            Next
        Else
            For i As Integer = 0 To grdInfo.Rows.Count - 1
                sbsetidx.Add(i)
            Next
        End If
        If sbsetidx.Count = 0 Then Exit Sub
        ShowSubsets(sbsetidx.ToArray)
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        grfdata.PeFunction.UndoZoom()
    End Sub

    Private Sub btnClearResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearResults.Click
        ' Clearing is asked of the owner test with True; this handler does not reset the chart
        ' itself.
        If lOwnerTest IsNot Nothing Then lOwnerTest.ClearResults(True)
    End Sub

    Private Sub grdInfo_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If grdInfo.CurrentCell Is Nothing Then Exit Sub
        DisplayResults(New Integer() {grdInfo.CurrentCell.RowIndex})
    End Sub

    Private Sub onDataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles grdInfo.DataError, grdStats.DataError, grdResults.DataError, grdResultParams.DataError, grdGrades.DataError, grdTestParam.DataError
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Dropped results of another setup of the same test are inserted in front of this test's own.
    ''' </summary>
    Private Sub grdInfo_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles grdInfo.DragDrop
        ' Any exception ends the drop with nothing shown.
        Try
            Dim myrslist As List(Of ResultNet) = CType(e.Data.GetData(GetType(List(Of ResultNet))), List(Of ResultNet))
            ' Only the first dropped result is checked: its TestName must differ from this
            ' screen's TestIDandSetup and start with TestID. E.g. with TestID "T" and setup "T_A",
            ' "T_B" is taken while "T_A" and "U_B" are refused, so a drop back onto its own screen
            ' does nothing.
            If myrslist IsNot Nothing AndAlso myrslist.Count > 0 AndAlso myrslist(0).TestName <> lOwnerTest.TestIDandSetup AndAlso myrslist(0).TestName.StartsWith(lOwnerTest.TestID) Then
                For Each rs As ResultNet In myrslist
                    ' Each result goes in at index 0, so a dropped [r1, r2] ends up as r2, r1
                    ' ahead of the screen's own results; AddTestRun gets the new count after each
                    ' insert.
                    lOwnerTest.colResults.Insert(0, rs)
                    lOwnerTest.AddTestRun(lOwnerTest.colResults.Count)
                Next
                ' Result indices have shifted, so the next ShowSubsets replots every result.
                NumberOfPointsChanged = True
                DisplayInfo()
                DisplayResults()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub grdInfo_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles grdInfo.DragOver
        Try
            Dim myrslist As List(Of ResultNet) = CType(e.Data.GetData(GetType(List(Of ResultNet))), List(Of ResultNet))
            If myrslist IsNot Nothing AndAlso myrslist.Count > 0 AndAlso myrslist(0).TestName <> lOwnerTest.TestIDandSetup AndAlso myrslist(0).TestName.StartsWith(lOwnerTest.TestID) Then
                ' Copy is offered only where grdInfo_DragDrop would accept the data.
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub grdInfo_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles grdInfo.MouseMove
        ' A right-button drag over selected rows offers their results to another test screen.
        If e.Button = MouseButtons.Right AndAlso grdInfo.SelectedRows.Count > 0 Then
            ' Each row index is taken as a colResults index. The list itself is the drag data,
            ' which DragOver and DragDrop read back by its type; DoDragDrop returns only when the
            ' drag ends.
            Dim myrslist As New List(Of ResultNet)
            For Each row As DataGridViewRow In grdInfo.SelectedRows
                myrslist.Add(lOwnerTest.colResults(row.Index))
            Next
            grdInfo.DoDragDrop(myrslist, DragDropEffects.Copy)
        End If
    End Sub

    Private Sub mnuShowHideParams_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowHideParams.Click
        pnlParamResult.Panel1Collapsed = Not pnlParamResult.Panel1Collapsed
    End Sub

    Private Sub ShowHideInfoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowHideInfoToolStripMenuItem.Click
        pnlInfoPlot.Panel1Collapsed = Not pnlInfoPlot.Panel1Collapsed
    End Sub

    ''' <summary>
    ''' A checked statistic is shown: its bit in StatsToHide is cleared.
    ''' </summary>
    Private Sub UpdateStats(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mnuitem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        If mnuitem.Checked Then
            lOwnerTest.StatsToHide = lOwnerTest.StatsToHide And Not (1L << CInt(Val(mnuitem.Tag)))
        Else
            lOwnerTest.StatsToHide = lOwnerTest.StatsToHide Or (1L << CInt(Val(mnuitem.Tag)))
        End If
        clsQSTTestNET.RefreshStatColumns(grdStats, lOwnerTest.StatsToHide)
    End Sub

    Private Sub StatisticsToolStripMenuItem_DropDownOpened(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatisticsToolStripMenuItem.DropDownOpened
        contextMenuParams.AutoClose = False
    End Sub

    Private Sub CLOSEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CLOSEToolStripMenuItem.Click
        contextMenuParams.AutoClose = True
        StatisticsToolStripMenuItem.DropDown.Close()
        contextMenuParams.Close()
    End Sub

    Private Sub grfdata_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles grfdata.Paint
        ' Marks that the chart has painted since the last redraw request set the flag False.
        grfDataRefreshed = True
    End Sub

    Private Sub ucGenericTestForm_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        If lOwnerTest IsNot Nothing Then
            ' Parameters are stored, then dropping lOwnerTest disconnects its events so no
            ' BeginInvoke targets the disposed control.
            lOwnerTest.StoreParameters()
            lOwnerTest = Nothing
        End If
    End Sub

End Class
