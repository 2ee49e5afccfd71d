' Shows an isolation test's results and settings: a grid of result runs, detail grids for the
' selected run, and a conductance chart in which each data column of each run becomes one chart
' subset. Events from the owner test are posted to this control's thread with BeginInvoke and end
' in ClearResults, AddSubset, DisplayInfo or DisplayResults. RunTimeInit must run before the rest,
' because it binds lOwnerTest and OwnerTest, configures the chart and builds subsets for results
' that already exist. SubsetRsltCrossRef and NumberOfPointsChanged are shared by AddSubset and
' ShowSubsets to map subsets to runs and to decide when the whole chart must be rebuilt. The
' parameter controls and the isolation-pair grid copy edited values into OwnerTest, mostly when a
' text box loses focus.
Imports System.ComponentModel
Imports Gigasoft.ProEssentials.Enums

Public Class ucIsolation
    Inherits System.Windows.Forms.UserControl
    Implements Quasi97.iQSTUserControl

    ''' <summary>
    ''' References the same object that RunTimeInit receives, typed as clsIsolation so the isolation
    ''' settings and the pair table can be reached; it stays Nothing until then, and the Load
    ''' handler returns early in that case.
    ''' </summary>
    Public OwnerTest As clsIsolation

    ''' <summary>
    ''' WithEvents lets the Handles clauses below subscribe to the owner's events; setting it to
    ''' Nothing in the Disposed handler detaches them again.
    ''' </summary>
    Public WithEvents lOwnerTest As Quasi97.clsQSTTestNET
    ''' <summary>
    ''' Given to the chart as its NullDataValue in RunTimeInit.
    ''' </summary>
    Public Const ChartNullY As Single = 10000000

    Private Const ErrModID As String = "ucIsolation: "

    ''' <summary>
    ''' Entry k is the result that chart subset k was built from; a result with three data columns
    ''' has three consecutive entries. ShowSubsets compares entries by reference to find every
    ''' subset of a result, and ClearResults empties it together with the chart.
    ''' </summary>
    Private SubsetRsltCrossRef As New List(Of Quasi97.ResultNet)
    ''' <summary>
    ''' Raised when the chart's point count has grown after other runs were already written with the
    ''' smaller count; the next ShowSubsets then rewrites every subset and lowers it again.
    ''' </summary>
    Protected NumberOfPointsChanged As Boolean = False
    ''' <summary>
    ''' Lowered each time the chart is invalidated and raised by the chart's Paint handler, so it
    ''' tells whether the chart has painted since its last change.
    ''' </summary>
    Private grfDataRefreshed As Boolean = False

    ''' <summary>
    ''' Delegates are created once so Invoke and BeginInvoke can call these methods with their own
    ''' parameter lists.
    ''' </summary>
    Private ptrGetChart As New Quasi97.iQSTUserControl.dGetChart(AddressOf GetChart)
    Private ptrDisplayInfo As New MethodInvoker(AddressOf DisplayInfo)
    Private ptrDisplayResult As New Quasi97.clsQSTTestNET.dDisplayResult(AddressOf DisplayResults)
    Private ptrClearResults As New Quasi97.clsQSTTestNET.dClearResults(AddressOf ClearResults)
    Private ptrNewData As New Quasi97.clsQSTTestNET.dNewData(AddressOf AddSubset)
    Private ReBinding As Boolean = False

    Public Sub New()
        InitializeComponent()
        DoubleBufferedDGV(grdInfo, True)
        DoubleBufferedDGV(grdResults, True)
        DoubleBufferedDGV(grdStats, True)
        DoubleBufferedDGV(grdGrades, True)
        DoubleBufferedDGV(grdResultParams, True)
        ' With column generation off, only the designer's columns and the columns DisplayResults
        ' adds are shown.
        grdGrades.AutoGenerateColumns = False
        grdStats.AutoGenerateColumns = False
        grdResultParams.AutoGenerateColumns = False
        grdGrades.AutoGenerateColumns = False
    End Sub

    Protected Overridable Sub OnResultsCleared(doRefreshMenu As Boolean) Handles lOwnerTest.ResultsCleared
        ' BeginInvoke returns at once; the clearing runs later on the control's thread, so the
        ' raising code does not wait for the grids and the chart.
        Me.BeginInvoke(ptrClearResults, doRefreshMenu)
    End Sub

    Protected Overridable Sub onNewDataAvailable(ColResultsCount As Integer, colidx As Integer, DataPointNum As Integer, subsnum As Integer) Handles lOwnerTest.NewDataAvailable
        ' The arguments pass unchanged to AddSubset, where ColResultsCount is turned back into a
        ' colResults index.
        Me.BeginInvoke(ptrNewData, ColResultsCount, colidx, DataPointNum, subsnum)
    End Sub

    Protected Overridable Sub onNewInfoAvailable() Handles lOwnerTest.NewInfoAvailable
        Me.BeginInvoke(ptrDisplayInfo)
    End Sub

    Protected Overridable Sub onNewResultsAvailable(rsList As Integer()) Handles lOwnerTest.NewResultsAvailable
        Me.BeginInvoke(ptrDisplayResult, rsList)
    End Sub

    Protected Overridable Sub onRestoreParams() Handles lOwnerTest.RestoreParams

    End Sub

    ''' <summary>
    ''' Shrinks the chart to one subset with one zero point and forgets every subset mapping. Only
    ''' when DoRefreshMenu is set are the chart, the run grid and the detail grids redrawn;
    ''' DisplayResults with no list then shows run 0, or blank grids when no runs are left.
    ''' </summary>
    Public Sub ClearResults(Optional DoRefreshMenu As Boolean = False)
        SubsetRsltCrossRef.Clear()
        grfData.PeData.Subsets = 1
        grfData.PeData.Points = 1
        grfData.PeData.X(0, -1) = 0
        grfData.PeData.Y(0, -1) = 0
        If DoRefreshMenu Then
            grfData.PeFunction.ReinitializeResetImage()
            grfData.Invalidate()
            grfDataRefreshed = False
            DisplayInfo()
            DisplayResults()
        End If
        ' Nothing from earlier runs is left in the chart, so no rebuild is pending.
        NumberOfPointsChanged = False
    End Sub

    ''' <summary>
    ''' Rebinds the run grid to the owner's result list and sets the chart title.
    ''' </summary>
    Public Sub DisplayInfo()
        ' The handler is removed while the binding resets, so the row changes this causes do not
        ' call DisplayResults for each one.
        RemoveHandler grdInfo.CurrentCellChanged, AddressOf grdInfo_CurrentCellChanged
        ClsTestResultBindingSource.DataSource = lOwnerTest.colResults
        ClsTestResultBindingSource.ResetBindings(False)
        AddHandler grdInfo.CurrentCellChanged, AddressOf grdInfo_CurrentCellChanged
        grfData.PeString.MainTitle = lOwnerTest.TestIDandSetup
    End Sub

    ''' <summary>
    ''' Sends the selected rows, or every row when none is selected, to ShowSubsets; a row index is
    ''' used directly as a colResults index. Example: five rows with rows 1 and 3 selected give two
    ''' indices, one per selected row, while no selection gives 0 to 4.
    ''' </summary>
    Protected Overridable Sub btnShowAll_Click(sender As System.Object, e As System.EventArgs) Handles btnShowAll.Click
        Dim i As Integer
        Dim sbsetidx(grdInfo.Rows.Count - 1) As Integer

        If grdInfo.SelectedRows.Count > 0 Then
            For i = 0 To grdInfo.SelectedRows.Count - 1
                sbsetidx(i) = grdInfo.SelectedRows(i).Index
            Next
            ReDim Preserve sbsetidx(i - 1)
        Else
            For i = 0 To grdInfo.Rows.Count - 1
                sbsetidx(i) = i
            Next
        End If

        Try
            ShowSubsets(sbsetidx)
        Catch ex As Exception
            ExceptionHandler("btnShowAll", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' The first index in rsList picks the run whose data, statistics, parameters and grades fill
    ''' the detail grids, and the whole list goes to ShowSubsets to choose which chart subsets are
    ''' drawn. A missing list becomes {0}; an index past the end, as when no runs exist, unbinds
    ''' every detail grid and sets the subtitle to "-".
    ''' </summary>
    Public Sub DisplayResults(Optional rsList As Integer() = Nothing)
        Dim rsidx As Integer
        Dim theResultNet As Quasi97.ResultNet
        Dim col As Integer

        If rsList Is Nothing Then
            ReDim rsList(0)
        End If
        rsidx = rsList(0)

        If rsidx < lOwnerTest.colResults.Count Then
            theResultNet = lOwnerTest.colResults(rsidx)
            grdResults.DataSource = theResultNet.Data.DefaultView
            ' grdStats does not generate columns, so any result column past the grid's current
            ' count gets a new column cloned from column 1's cell template and bound by name.
            ' Example: a grid with 3 columns and a table with 5 adds columns for table columns 3
            ' and 4. Column 1 must already exist for this to work.
            If grdStats.Columns.Count < theResultNet.Results.Columns.Count Then
                For col = grdStats.Columns.Count To theResultNet.Results.Columns.Count - 1
                    Dim curcolname As String = theResultNet.Results.Columns(col).ColumnName

                    Dim newcol As New DataGridViewColumn(grdStats.Columns(1).CellTemplate)
                    newcol.HeaderText = curcolname
                    newcol.DataPropertyName = curcolname

                    grdStats.Columns.Add(newcol)
                Next
            End If
            grdStats.DataSource = theResultNet.Results.DefaultView
            grdResultParams.DataSource = New BindingList(Of KeyValuePair(Of String, Object))(theResultNet.Parameters)
            TestGradeTypeBindingSource.DataSource = theResultNet.Grades
            TestGradeTypeBindingSource.ResetBindings(False)
            ShowSubsets(rsList)
            ' The subtitle names the part, head and data reference of the run shown in the detail
            ' grids.
            grfData.PeString.SubTitle = "ID=" & theResultNet.PartID & " Hd=" & theResultNet.Head & " DR=" & theResultNet.DataReference
        Else
            grdResults.DataSource = Nothing
            grdStats.DataSource = Nothing
            grdResultParams.DataSource = Nothing
            TestGradeTypeBindingSource.DataSource = Nothing
            grfData.PeString.SubTitle = "-"
        End If

    End Sub

    ''' <summary>
    ''' Chooses the graphed subsets for the runs whose colResults indices are in rslist, after first
    ''' rebuilding every subset when NumberOfPointsChanged is set. Example: with SubsetRsltCrossRef
    ''' holding A,A,A,B,B and colResults(rslist(0)) being B, graph positions 0 and 1 receive subsets
    ''' 3 and 4.
    ''' </summary>
    Protected Overridable Sub ShowSubsets(rslist As Integer())
        Dim rsidx, sb As Integer
        Dim j As Integer = 0
        Try
            ' A rebuild happens only when the flag is set and the list is not just {0}; {0} skips
            ' it, while {2} or {0,1} trigger it.
            If NumberOfPointsChanged And ((UBound(rslist) > 0) OrElse (rslist(0) <> 0)) Then
                ' Kill all subsets but one to recalculating the size of data array

                Dim keepPoints As Integer = grfData.PeData.Points
                grfData.PeData.Subsets = 1
                grfData.PeData.X.Clear()
                grfData.PeData.Y.Clear()
                ' The point count is restored after clearing, so the rewritten subsets keep the
                ' largest size reached so far.
                grfData.PeData.Points = keepPoints

                Dim theResultNet As Quasi97.ResultNet
                ' SubsetRsltCrossRef is kept, so each run finds its first subset again and is
                ' rewritten at the same subset indices, in the same order RunTimeInit uses.
                For rsidx = 0 To lOwnerTest.colResults.Count - 1
                    theResultNet = lOwnerTest.colResults(rsidx)
                    For sb = 1 To theResultNet.Data.Columns.Count - 1
                        AddSubset(rsidx + 1, sb, -1, -1)
                    Next
                Next

                NumberOfPointsChanged = False
            End If

            grfData.PeData.RandomSubsetsToGraph(-1) = 0
            ' j counts the filled graph positions across all requested runs, so their subsets
            ' follow one another without gaps.
            For rsidx = 0 To UBound(rslist)
                Dim theResultNet As Quasi97.ResultNet = lOwnerTest.colResults(rslist(rsidx))
                For sb = 0 To SubsetRsltCrossRef.Count - 1
                    If SubsetRsltCrossRef(sb) Is theResultNet Then
                        grfData.PeData.RandomSubsetsToGraph(j) = sb
                        j = j + 1
                    End If
                Next
            Next
            ' A full reinitialise is needed after changing the graphed subsets; Invalidate then
            ' repaints the control.
            grfData.PeFunction.ReinitializeResetImage()
            grfData.Invalidate()
            grfDataRefreshed = False
        Catch ex As Exception
            ExceptionHandler("ShowSubsets", ex, ErrModID)
        End Try

    End Sub


    ''' <summary>
    ''' Writes one data column of one run into the chart as a subset. ColResultsCount is a run
    ''' number counted from the end of colResults. New runs go in at index 0 (the drop handler does
    ''' this), so the number given when a run was added keeps pointing at it. Example: a run added
    ''' when the count was 1 sits at index 2 once the count is 3, because 3 - 1 = 2.
    ''' </summary>
    Public Sub AddSubset(ColResultsCount As Integer, colIDX As Integer, Optional DataPointNum As Integer = -1, Optional subsnum As Integer = -1)

        Dim resultIdx As Integer = lOwnerTest.colResults.Count - ColResultsCount
        Dim theResultNet As Quasi97.ResultNet = lOwnerTest.colResults.Item(resultIdx)

        Dim IsNewChan As Boolean
        Dim rsidx As Integer

        Try
            Dim grfd As Gigasoft.ProEssentials.Pego = grfData

            ' Calculate X values as 1/res
            Dim X(theResultNet.Results.Rows.Count - 1) As Single
            ' Each row's resistance in column 1 becomes a conductance. Example: 2000 gives 0.0005,
            ' and any value below 10, such as 5, is held at 0.1. CInt rounds the cell value first.
            For i = 0 To UBound(X)
                If CInt(theResultNet.Results.Rows(i).Item(1)) < 10 Then
                    X(i) = 0.1
                Else
                    X(i) = 1.0F / CInt(theResultNet.Results.Rows(i).Item(1))
                End If
            Next

            ' By default data column 1 maps to subset offset 0, column 2 to offset 1, and so on.
            If subsnum < 0 Then subsnum = CShort(colIDX - 1)

            ' Find Resultnet in list of result nets corresponding to subsets
            rsidx = -1
            ' The first match is the run's first subset. A run not yet mapped starts at the
            ' chart's current subset count, which is 0 when nothing is mapped because the chart
            ' begins with one subset. Example: if run A fills subsets 0 to 2, run B starts at 3.
            rsidx = SubsetRsltCrossRef.FindIndex(Function(r As Quasi97.ResultNet) r Is theResultNet)
            If rsidx < 0 Then
                If SubsetRsltCrossRef.Count = 0 Then
                    rsidx = 0
                Else
                    rsidx = grfData.PeData.Subsets()
                End If
                SubsetRsltCrossRef.Add(theResultNet)
                grfd.PeData.RandomSubsetsToGraph(-1) = 0
                IsNewChan = True
            End If

            ' Increase array size if not enough points 
            If grfData.PeData.Points < (1 + UBound(X)) Then
                ' The flag is raised only when other runs exist, because their subsets were laid
                ' out with the smaller point count and ShowSubsets must rewrite them.
                NumberOfPointsChanged = (lOwnerTest.colResults.Count > 1)
                grfData.PeData.Points = UBound(X) + 1
                IsNewChan = True
            End If

            ' subsidx is the subset for this column; the subset count and the cross-reference list
            ' both grow so that index subsidx exists and maps to this run.
            Dim subsidx As Integer = rsidx + subsnum

            If subsidx >= grfData.PeData.Subsets Then
                grfData.PeData.Subsets = subsidx + 1
            End If
            If subsidx >= SubsetRsltCrossRef.Count Then
                SubsetRsltCrossRef.Add(theResultNet)
            End If

            ' Point labels come from column 0 of the run's result rows.
            For i = 0 To theResultNet.Results.Rows.Count - 1
                grfd.PeString.PointLabels(i) = theResultNet.Results.Rows(i).Item(0)
            Next

            Dim thex() As Single = X
            Dim dummy As Single = 0
            ' The values are written for this subset starting at offset Points * subsidx, with one
            ' value per result row. Example: with 12 points and subset 3, writing starts at
            ' position 36, which is why a change in Points moves every later subset.
            Gigasoft.ProEssentials.Api.PEvsetEx(grfd.PeSpecial.HObject, 2140, grfd.PeData.Points * (subsidx), UBound(X) + 1, thex, dummy)

            ' The subset label is the data column's name.
            grfd.PeString.SubsetLabels(subsidx) = theResultNet.Data.Columns(colIDX).ColumnName

            Dim mycolor As System.Drawing.Color
            Dim linePattern As Integer
            ' The colour and line pattern depend on the run number and the column, so a run keeps
            ' its look when newer runs are inserted in front of it.
            lOwnerTest.GetSeriesColor(lOwnerTest.colResults.Count - resultIdx, colIDX, mycolor, linePattern)
            grfd.PePlot.SubsetLineTypes(subsidx) = linePattern
            grfd.PePlot.SubsetColors(subsidx) = mycolor
            ' The new subset is placed in graph position subsnum.
            grfd.PeData.RandomSubsetsToGraph(subsnum) = subsidx

            IsNewChan = True
            If IsNewChan Then
                grfd.PeFunction.ReinitializeResetImage()
            Else
                grfd.PeConfigure.CacheBmp = True
                grfd.PeSpecial.AutoImageReset = False
                grfd.PeFunction.PartialReinitializeResetImage()
            End If
            grfData.Invalidate()
            grfDataRefreshed = False
        Catch ex As Exception
            ExceptionHandler("AddSubset ", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Moving the current cell shows that row's run in the detail grids and the chart; a Nothing
    ''' cell, as during rebinding, is ignored.
    ''' </summary>
    Private Sub grdInfo_CurrentCellChanged(sender As System.Object, e As System.EventArgs) Handles grdInfo.CurrentCellChanged
        If grdInfo.CurrentCell Is Nothing Then
            Exit Sub
        End If
        DisplayResults(New Integer() {grdInfo.CurrentCell.RowIndex})
        Exit Sub
    End Sub

    Private Sub grdInfo_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdInfo.DataError
        ' Handling the event keeps the grid from showing its default error dialog for bad cell
        ' values.
        e.Cancel = True

    End Sub

    ''' <summary>
    ''' Accepts a dragged list of results only when its first result comes from the same test under
    ''' another setup: its TestName differs from TestIDandSetup but starts with TestID. Each result
    ''' is inserted at index 0, so for a list r1, r2 the run r2 ends up in front. AddTestRun
    ''' receives the new count, which is that run's number from the end. Any failure is silently
    ''' ignored.
    ''' </summary>
    Private Sub grdInfo_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles grdInfo.DragDrop
        Try
            Dim myrslist As New List(Of Quasi97.ResultNet)

            myrslist = CType(e.Data.GetData(myrslist.GetType), List(Of Quasi97.ResultNet))
            If Not myrslist Is Nothing AndAlso myrslist.Count > 0 Then
                If (Not myrslist(0).TestName = lOwnerTest.TestIDandSetup) AndAlso (myrslist(0).TestName.StartsWith(lOwnerTest.TestID)) Then

                    'insert results in this test
                    For Each rs In myrslist
                        lOwnerTest.colResults.Insert(0, rs)
                        lOwnerTest.AddTestRun(lOwnerTest.colResults.Count)
                    Next
                    DisplayInfo()
                    Me.DisplayResults()
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub


    Private Sub grdInfo_RowLeave(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdInfo.RowLeave
        'dont need to do anything

    End Sub

    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        grfData.PeFunction.UndoZoom()

    End Sub

    Private Sub btnClearResults_Click(sender As System.Object, e As System.EventArgs) Handles btnClearResults.Click
        ' Clearing goes through the owner test, which is expected to raise ResultsCleared and so
        ' reach ClearResults here.
        lOwnerTest.ClearResults(True)
    End Sub

    Private Sub ShowHideTestParametersToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles mnuShowHideParams.Click
        pnlParamResult.Panel1Collapsed = Not pnlParamResult.Panel1Collapsed
    End Sub

    Private Sub ShowHideInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowHideInfoToolStripMenuItem.Click
        pnlInfoPlot.Panel1Collapsed = Not pnlInfoPlot.Panel1Collapsed
    End Sub

    ''' <summary>
    ''' Each statistics menu item carries a bit number in its Tag. Checking an item clears that bit
    ''' in StatsToHide and shows the column; unchecking sets the bit and hides it. Example: Tag "3"
    ''' toggles the bit worth 8.
    ''' </summary>
    Private Sub UpdateStats(sender As System.Object, e As System.EventArgs)
        Dim mnuitem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        If mnuitem.Checked Then
            lOwnerTest.StatsToHide = lOwnerTest.StatsToHide And Not (1 << CInt(Val(mnuitem.Tag)))
        Else
            lOwnerTest.StatsToHide = lOwnerTest.StatsToHide Or (1 << CInt(Val(mnuitem.Tag)))
        End If
        Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, lOwnerTest.StatsToHide)
        mnuitem = Nothing
    End Sub

    Private Sub StatisticsToolStripMenuItem_DropDownOpened(sender As System.Object, e As System.EventArgs) Handles StatisticsToolStripMenuItem.DropDownOpened
        ' The menu stays open while several statistics are toggled; the CLOSE item turns
        ' auto-close back on and closes both menus.
        contextMenuParams.AutoClose = False
    End Sub

    Private Sub CLOSEToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CLOSEToolStripMenuItem.Click
        contextMenuParams.AutoClose = True
        StatisticsToolStripMenuItem.DropDown.Close()
        contextMenuParams.Close()
    End Sub

    Private Sub grdInfo_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles grdInfo.DragEnter
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub grdInfo_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles grdInfo.DragOver
        'only accept the draglist if it has the same test name and filepath and different test setup name
        Try
            Dim myrslist As New List(Of Quasi97.ResultNet)

            myrslist = CType(e.Data.GetData(myrslist.GetType), List(Of Quasi97.ResultNet))
            If Not myrslist Is Nothing AndAlso myrslist.Count > 0 Then
                If (Not myrslist(0).TestName = lOwnerTest.TestIDandSetup) AndAlso (myrslist(0).TestName.StartsWith(lOwnerTest.TestID)) Then
                    e.Effect = DragDropEffects.Copy
                Else
                    e.Effect = DragDropEffects.None
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Dragging with the right button starts a copy drag of the selected rows' results, which
    ''' another instance's drop handler can accept.
    ''' </summary>
    Private Sub grdInfo_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles grdInfo.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Right And grdInfo.SelectedRows.Count > 0 Then
            Dim myrslist As New List(Of Quasi97.ResultNet)
            For Each row As DataGridViewRow In grdInfo.SelectedRows
                myrslist.Add(lOwnerTest.colResults.Item(row.Index))
            Next
            grdInfo.DoDragDrop(myrslist, DragDropEffects.Copy)
        End If

    End Sub

    Private Sub ucGenericTestForm_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Parameters are stored before the owner reference is released.
        If Not lOwnerTest Is Nothing Then
            lOwnerTest.StoreParameters()
            lOwnerTest = Nothing
        End If
    End Sub

    Private Sub chkExcludeWR_CheckStateChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles chkExcludeWR.CheckedChanged
        OwnerTest.ExcludeWR = chkExcludeWR.Checked
    End Sub

    Private Sub chkSubtractReader_CheckStateChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles chkSubtractReader.CheckedChanged
        OwnerTest.ExcludeRD = chkSubtractReader.Checked
    End Sub

    ''' <summary>
    ''' Rebuilds the pair table only after a Yes answer; No and Cancel change nothing. Each source i
    ''' gets a pair with ground 0 and one pair with every ground from i+2 up. Example: 2 sources and
    ''' 4 grounds give (0,0), (0,2), (0,3), (1,0) and (1,3).
    ''' </summary>
    Private Sub cmdReset_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdReset.Click
        Try
            Dim MyResp As MsgBoxResult
            MyResp = MyMesgBox("Are you sure you want to reset isolation measurement table?", MsgBoxStyle.YesNoCancel)
            If MyResp = MsgBoxResult.Yes Then
                OwnerTest.Tests.Clear()
                For i = 0 To CShort(OwnerTest.SourcePoints.Count - 1)
                    OwnerTest.Tests.Add(New clsIsolation.clsISOTest(i, 0, True, 100, 1))
                    For j = i + 2 To OwnerTest.GroundPoints.Count - 1
                        OwnerTest.Tests.Add(New clsIsolation.clsISOTest(i, j, True, 100, 1))
                    Next
                Next
                ' The binding source is reset because the list was changed in place.
                ClsISOTestBindingSource.ResetBindings(False)
            End If
        Catch ex As Exception
            ExceptionHandler("cmdReset", ex, ErrModID)
        End Try
    End Sub

    Private Sub myActivate()
        Try
            If OwnerTest Is Nothing Then Return
            ' The control's Text becomes the test ID and user name, and the chart title repeats
            ' it.
            Text = OwnerTest.TestID & "." & OwnerTest.UserName
            grfData.PeString.MainTitle = Text
        Catch ex As Exception
            ExceptionHandler("Activate", ex, ErrModID)
        End Try
    End Sub

    Private Sub frmIsolation_Load(eventSender As System.Object, eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            If OwnerTest Is Nothing Then Exit Sub
            ' Stored parameters are restored before the controls are filled, so the controls show
            ' the restored values.
            OwnerTest.RestoreParameters()

            'Parameters
            txtAvg.Text = OwnerTest.Averages
            txtCycles.Text = OwnerTest.Cycles
            txtReaderEXRes.Text = OwnerTest.ExcludeRDRes
            txtWriterEXRes.Text = OwnerTest.ExcludeWRRes
            chkSubtractReader.Checked = OwnerTest.ExcludeRD
            chkExcludeWR.Checked = OwnerTest.ExcludeWR
            txtTrimRes.Text = OwnerTest.TrimResistance
            chkBiasBothChannels.Checked = OwnerTest.SubtractCrossChI
            txtDelay.Text = OwnerTest.Delay_S.ToString
            chkContinuous.Checked = OwnerTest.RunContinuous
            ' make dt for gridview combos

            Dim R97Ranges As New DataTable
            R97Ranges.Columns.Add("Disp", GetType(String))
            R97Ranges.Columns.Add("V", GetType(Byte))

            For i As Integer = 0 To UBound(OwnerTest.MeasRangeLabels)
                R97Ranges.Rows.Add(New Object() {OwnerTest.MeasRangeLabels(i), i})
            Next

            grdColRange.DataSource = R97Ranges
            grdColRange.DisplayMember = "Disp"
            grdColRange.ValueMember = "V"

            Dim SourcePoints As New DataTable
            SourcePoints.Columns.Add("Disp", GetType(String))
            SourcePoints.Columns.Add("V", GetType(Byte))

            For i As Integer = 0 To OwnerTest.SourcePoints.Count - 1
                SourcePoints.Rows.Add(New Object() {OwnerTest.SourcePoints(i).nodeName, i})
            Next

            grdColSource.DataSource = SourcePoints
            grdColSource.DisplayMember = "Disp"
            grdColSource.ValueMember = "V"

            Dim GroundPoints As New DataTable
            GroundPoints.Columns.Add("Disp", GetType(String))
            GroundPoints.Columns.Add("V", GetType(Byte))

            For i As Integer = 0 To OwnerTest.GroundPoints.Count - 1
                GroundPoints.Rows.Add(New Object() {OwnerTest.GroundPoints(i).nodeName, i})
            Next

            grdColGround.DataSource = GroundPoints
            grdColGround.DisplayMember = "Disp"
            grdColGround.ValueMember = "V"

            ClsISOTestBindingSource.DataSource = OwnerTest.Tests


            myActivate()
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try

    End Sub

    Private Sub txtAvg_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtAvg.LostFocus
        ' Text that is not a whole number in Int16 range is ignored; writing the value back shows
        ' what the owner kept.
        Dim avgValue As Int16
        If Int16.TryParse(txtAvg.Text, avgValue) Then OwnerTest.Averages = avgValue
        txtAvg.Text = OwnerTest.Averages
    End Sub

    ''' <summary>
    ''' Cycles follow the same parse-or-restore pattern as averages.
    ''' </summary>
    Private Sub txtCycles_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtCycles.LostFocus
        Dim cyclesValue As Int16
        If Int16.TryParse(txtCycles.Text, cyclesValue) Then OwnerTest.Cycles = cyclesValue
        txtCycles.Text = OwnerTest.Cycles
    End Sub


    ''' <summary>
    ''' Single.TryParse uses the current culture, so the decimal separator accepted here depends on
    ''' the machine's settings.
    ''' </summary>
    Private Sub txtReaderEXRes_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtReaderEXRes.LostFocus
        Dim resValue As Single
        If Single.TryParse(txtReaderEXRes.Text, resValue) Then OwnerTest.ExcludeRDRes = resValue
        txtReaderEXRes.Text = OwnerTest.ExcludeRDRes
    End Sub

    Private Sub txtTrimRes_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtTrimRes.LostFocus
        Dim resValue As Single
        If Single.TryParse(txtTrimRes.Text, resValue) Then OwnerTest.TrimResistance = resValue
        txtTrimRes.Text = OwnerTest.TrimResistance
    End Sub


    Private Sub txtWriterEXRes_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtWriterEXRes.LostFocus
        Dim resValue As Single
        If Single.TryParse(txtWriterEXRes.Text, resValue) Then OwnerTest.ExcludeWRRes = resValue
        txtWriterEXRes.Text = OwnerTest.ExcludeWRRes
    End Sub

    ''' <summary>
    ''' Set from the owner's Key in RunTimeInit.
    ''' </summary>
    Public Property OwnerTestKey As String = "" Implements Quasi97.iQSTUserControl.OwnerTestKey

    Public Property Activate As MethodInvoker Implements Quasi97.iQSTUserControl.Activate

    ''' <summary>
    ''' Both labels return the same text from the owner test.
    ''' </summary>
    Public ReadOnly Property LongLabel As String Implements Quasi97.iQSTUserControl.LongLabel
        Get
            Return lOwnerTest.TestIDandSetup
        End Get
    End Property

    Public ReadOnly Property ShortLabel As String Implements Quasi97.iQSTUserControl.ShortLabel
        Get
            Return lOwnerTest.TestIDandSetup
        End Get
    End Property

    Public ReadOnly Property MenuPTR As System.Windows.Forms.UserControl Implements Quasi97.iQSTUserControl.MenuPTR
        Get
            Return Me
        End Get
    End Property
    ''' <summary>
    ''' Must run before the control is used, because every other member reads lOwnerTest. It stores
    ''' the owner under both fields and configures the chart. It then sets the statistics menu from
    ''' the hidden-stats bitmask and builds one subset for each data column of each existing run.
    ''' </summary>
    Public Overridable Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET) Implements Quasi97.iQSTUserControl.RunTimeInit
        lOwnerTest = OwnerTestptr
        OwnerTestKey = lOwnerTest.Key

        OwnerTest = OwnerTestptr

        ' GrfData Conductance chart
        grfData.PeColor.Text = Color.Black
        grfData.PeColor.Desk = Color.White
        grfData.PeData.NullDataValue = ChartNullY
        grfData.PeFunction.ReinitializeResetImage()
        grfData.PeConfigure.PrepareImages = True

        ' Items whose Tag is zero or not numeric are skipped. Example: Tag "2" with StatsToHide 4
        ' finds bit 2 set, so that item is left unchecked.
        Dim statidx As Long = lOwnerTest.StatsToHide
        For Each mnuitem As ToolStripMenuItem In StatisticsToolStripMenuItem.DropDownItems
            If Val(mnuitem.Tag) <> 0 Then
                mnuitem.Checked = ((statidx And (1 << Byte.Parse(mnuitem.Tag.ToString))) = 0)
            End If
        Next
        Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, lOwnerTest.StatsToHide)
        StatisticsToolStripMenuItem.DropDown.AutoClose = False

        ' The statistics items share UpdateStats, which reads each item's own Tag.
        AddHandler AVGToolStripMenuItem.Click, AddressOf UpdateStats
        AddHandler MinToolStripMenuItem.Click, AddressOf UpdateStats
        AddHandler MaxToolStripMenuItem.Click, AddressOf UpdateStats
        AddHandler RangeToolStripMenuItem.Click, AddressOf UpdateStats
        AddHandler StdToolStripMenuItem.Click, AddressOf UpdateStats
        AddHandler CODToolStripMenuItem.Click, AddressOf UpdateStats
        AddHandler COVToolStripMenuItem.Click, AddressOf UpdateStats

        With grfData

            .PePlot.Method = CType(17, GraphPlottingMethod)

            .PeData.Points = 1
            .PeData.Subsets = 1
            .PeData.SubsetByPoint = True
            .PeString.XAxisLabel = "Pair"
            .PeString.YAxisLabel = "Conductance (1/Ohm)"

            .PeUserInterface.Allow.Customization = True
            .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
            .PeUserInterface.Allow.ZoomStyle = CType(1, ZoomStyle)

            .PeString.SubTitle = ""
            .PeColor.Text = Color.Black


            .PeConfigure.PrepareImages = True
            .PeConfigure.AntiAliasGraphics = True
            .PeConfigure.AntiAliasText = True

            'set the conductance to green
            .PePlot.SubsetColors(0) = System.Drawing.Color.Green


        End With


        Try
            ' Set flag to indicate that number of points in array has changed
            NumberOfPointsChanged = True

            If lOwnerTest.colResults.Count > 0 Then
                ' Passing rsidx + 1 makes AddSubset work from the last run in colResults back to
                ' the first. Example: with 3 runs the indices are 2, 1 and 0.
                For rsidx As Integer = 0 To lOwnerTest.colResults.Count - 1
                    Dim theResultNet As Quasi97.ResultNet = lOwnerTest.colResults(rsidx)
                    ' Set a subset for every column in the result except for the first (Threshold) column
                    For subs As Integer = 1 To theResultNet.Data.Columns.Count() - 1
                        AddSubset(rsidx + 1, subs, -1, -1)
                    Next
                Next
                DisplayInfo()
            End If
        Catch ex As Exception
            ExceptionHandler("RunTimeInit ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Renders the chart into an image of the requested size in millimetres. When called from
    ''' another thread it calls itself through Invoke and waits for the result. The size is
    ''' multiplied by 100, so 150 mm becomes 15000 units.
    ''' </summary>
    Public Function GetChart(SizeXmm As Integer, SizeYmm As Integer) As System.Drawing.Image Implements Quasi97.iQSTUserControl.GetChart
        If Me.InvokeRequired Then
            Return Me.Invoke(ptrGetChart, SizeXmm, SizeYmm)
        Else
            ' Pending messages, such as a waiting repaint, are handled before the image is taken.
            System.Windows.Forms.Application.DoEvents()
            Dim mystream As System.IO.MemoryStream = grfData.PeFunction.Image.EmfToStream(100 * SizeXmm, 100 * SizeYmm, CType(0, EmfType), CType(1, EmfDC), True)
            Dim imgout As Image = Image.FromStream(mystream)
            mystream.Close()
            Return imgout
        End If
    End Function

    Public Sub PickResult(rsidx As Int16) Implements Quasi97.iQSTUserControl.PickResult
        ' The Int16 index is widened into a one-element list, so only that run's subsets are
        ' graphed.
        DisplayResults(New Integer() {rsidx})
    End Sub
    Private Sub onDataerror(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdResultParams.DataError, grdStats.DataError, grdResults.DataError
        ' Handling the event keeps these grids from showing their default error dialogs.
        e.Cancel = True

    End Sub

    Private Sub grfdata_Paint(sender As Object, e As PaintEventArgs) Handles grfData.Paint
        grfDataRefreshed = True
    End Sub

    Private Sub grdParams_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles grdParams.DataError
        e.Cancel = True

    End Sub

    Private Sub chkBiasBothChannels_CheckedChanged(sender As Object, e As EventArgs) Handles chkBiasBothChannels.CheckedChanged
        OwnerTest.SubtractCrossChI = chkBiasBothChannels.Checked
    End Sub

    Private Sub pnlParams_DoubleClick(sender As Object, e As EventArgs) Handles pnlParams.DoubleClick
        ' The loop and delay controls are shown only when a certain file exists on disk.
        If IO.File.Exists("c:\diagnostics.txt") Then
            chkContinuous.Visible = True
            lblDelay.Visible = True
            txtDelay.Visible = True
        End If
    End Sub

    Private Sub chkContinuous_CheckedChanged(sender As Object, e As EventArgs) Handles chkContinuous.CheckedChanged
        OwnerTest.RunContinuous = chkContinuous.Checked
    End Sub

    Private Sub txtDelay_Leave(sender As Object, e As EventArgs) Handles txtDelay.Leave
        ' The text is assigned to Delay_S as it stands, with no parse step.
        OwnerTest.Delay_S = txtDelay.Text
    End Sub

    ''' <summary>
    ''' Both buttons share this handler, and the sender decides whether every pair in the bound list
    ''' is enabled or disabled. Refresh repaints the grid so it shows the new values.
    ''' </summary>
    Private Sub cmdEnbAll_Click(sender As Object, e As EventArgs) Handles cmdEnbAll.Click, cmdDisAll.Click
        Dim tlst As List(Of clsIsolation.clsISOTest) = DirectCast(grdParams.DataSource, BindingSource).DataSource
        Dim bval As Boolean = (sender Is cmdEnbAll)
        For Each t As clsIsolation.clsISOTest In tlst
            t.Enable = bval
        Next
        grdParams.Refresh()
    End Sub
End Class
