Option Explicit On

Imports System.Drawing
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Windows.Forms

Partial Public Class ucProductionSetup

    Const ErrModId As String = "ucProductionSetup: "
    Private ResultColors() As Short 'result color in the row level grading display
    Private TParamBSource As BindingList(Of KeyValuePair(Of String, Object))
    Public Sub DisplayResults(Optional rsList() As Integer = Nothing) 'prepare data grids to display aresult
        Try
            ' With no list, a one-element array holding 0 is used, so the first result is shown.
            If rsList Is Nothing Then ReDim rsList(0)
            Dim idx As Integer = rsList(0)
            ' An index at or past the end of colResults clears every result grid instead.
            If idx < lOwnerTest.colResults.Count Then
                With lOwnerTest.colResults(idx)
                    ' if we're pointing at a valid result with DSO data
                    'display the result
                    clsQSTTestNET.ClearBindings(BindingContext, New DataGridView() {grdStats, grdResults, grdResultParams})
                    ' A table with 650 or more columns is not bound. A one-row warning table is
                    ' shown in its place.
                    If .Data.Columns.Count < 650 Then
                        grdResults.DataSource = .Data.DefaultView
                    Else
                        grdResults.DataSource = messageunabletodisplayrawdata
                    End If
                    grdStats.DataSource = .Results.DefaultView
                    ' A new binding list is built for each result shown.
                    TParamBSource = New BindingList(Of KeyValuePair(Of String, Object))(.Parameters)
                    grdResultParams.DataSource = TParamBSource
                    GradesBindSource.DataSource = .Grades
                    GradeSummaryBindSource.DataSource = lOwnerTest.GradeSummary
                    GradeSummaryBindSource.ResetBindings(False)
                End With
            Else
                'we're pointing past the end of the dataset (data has been backed up)
                'no longer displaying  the result
                grdResults.DataSource = Nothing
                grdStats.DataSource = Nothing
                grdResultParams.DataSource = Nothing
                GradesBindSource.DataSource = Nothing
                GradeSummaryBindSource.DataSource = Nothing
            End If
        Catch ex As Exception
            ExceptionHandler("DisplayResults ", ex, ErrModId)
        End Try
    End Sub
    Private Sub grdInfo_CurrentCellChanged(sender As System.Object, e As System.EventArgs) Handles grdInfo.CurrentCellChanged
        ' While CodeChanging is set, moving the current cell does not reload the result grids.
        If (grdInfo.CurrentCell Is Nothing) Or CodeChanging Then
            Return
        End If
        Try
            DisplayResults(New Integer() {grdInfo.CurrentCell.RowIndex})
        Catch ex As Exception
            ExceptionHandler("CurrentCell", ex, ErrModId)
        End Try
    End Sub

    Private Sub grdInfo_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles grdInfo.DragDrop
        'accept dragged and dropped results
        Try
            Dim Results As New List(Of ResultNet)
            ' The new list only supplies the type for GetData. GetData returns Nothing when the
            ' drag holds no such list.
            Results = CType(e.Data.GetData(Results.GetType), List(Of ResultNet))
            If Not (Results Is Nothing OrElse Results.Count = 0) Then
                ' Only results from another setup of the same test are accepted: the name must
                ' start with TestID but differ from TestIDandSetup. This check is repeated in
                ' DragOver, so keep the two in step.
                If Results(0).TestName <> lOwnerTest.TestIDandSetup AndAlso Results(0).TestName.StartsWith(lOwnerTest.TestID) Then
                    For Each deliveredresult As ResultNet In Results
                        ' Each result is inserted at index 0, so a dropped list ends up in reverse
                        ' order at the top of colResults. AddTestRun gets the count after every
                        ' single insert.
                        lOwnerTest.colResults.Insert(0, deliveredresult)
                        lOwnerTest.AddTestRun(lOwnerTest.colResults.Count)
                    Next
                    DisplayInfo()
                    ' With no argument, index 0 is shown, which is the last result inserted above.
                    DisplayResults()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnClearResults_Click(sender As Object, e As System.EventArgs) Handles btnClearResults.Click
        lOwnerTest.ClearResults(True)
    End Sub

    Private Sub ShowHideTestParametersToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles mnuShowHideParams.Click
        'show/hide the params and buttons on the main form/tab/panel
        If splParams.Visible Then
            TableLayoutPanel3.Visible = False
            btnClearResults.Visible = False
            ' A control has one parent, so the plot moves between the tab and the panel.
            tbPlot.Controls.Remove(grfdata)
            splParamResults.Panel1.Controls.Add(grfdata)
        Else
            splParamResults.Panel1.Controls.Remove(grfdata)
            tbPlot.Controls.Add(grfdata)
            TableLayoutPanel3.Visible = True
            btnClearResults.Visible = True
        End If
    End Sub
    Private Sub ShowHideInfoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowHideInfoToolStripMenuItem.Click
        splMain.Panel1Collapsed = Not splMain.Panel1Collapsed
    End Sub
    Private Sub UpdateStats(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim menuItem = CType(sender, ToolStripMenuItem)
        If menuItem.Checked Then
            ' StatsToHide is a bitmask with one bit per menu Tag. A checked item clears its bit so
            ' the stat is shown. For example, Tag 3 toggles mask 8.
            lOwnerTest.StatsToHide = lOwnerTest.StatsToHide And Not (2 ^ (myCDbl(menuItem.Tag)))
        Else
            lOwnerTest.StatsToHide = lOwnerTest.StatsToHide Or (2 ^ (myCDbl(menuItem.Tag)))
        End If
        clsQSTTestNET.RefreshStatColumns(grdStats, lOwnerTest.StatsToHide)
        menuItem = Nothing
    End Sub

    Private Sub StatisticsToolStripMenuItem_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatisticsToolStripMenuItem.DropDownOpened
        ' Keeping the menu open lets several statistics be toggled in one visit. CLOSE restores
        ' AutoClose.
        contextMenuParams.AutoClose = False
    End Sub
    Private Sub CLOSEToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CLOSEToolStripMenuItem.Click
        contextMenuParams.AutoClose = True
        StatisticsToolStripMenuItem.DropDown.Close()
        ' AutoClose must be True again before Close, or the menu would stay open on later clicks.
        contextMenuParams.Close()
    End Sub
#Region "dragdrop"
    'handles drops into the Results Info table from other tests
    Private Sub grdInfo_DragEnter(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles grdInfo.DragEnter
        'inidcate what kind of drag-drop effects we want to allow
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub grdInfo_DragOver(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles grdInfo.DragOver
        Try
            Dim Results As New List(Of ResultNet) 'we only care about results
            Results = CType(e.Data.GetData(Results.GetType), List(Of ResultNet))
            If Not (Results Is Nothing OrElse Results.Count = 0) AndAlso Results(0).TestName <> lOwnerTest.TestIDandSetup AndAlso Results(0).TestName.StartsWith(lOwnerTest.TestID) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub grdInfo_MouseMove(sender As Object, e As MouseEventArgs) Handles grdInfo.MouseMove
        'handles the drag out of Results Info table to other tests
        Try
            ' Dragging with the right button drags the selected rows. Row indexes map straight
            ' onto colResults, so the grid order must match the collection order.
            If e.Button = MouseButtons.Right And grdInfo.SelectedRows.Count > 0 Then
                Dim Results As New List(Of ResultNet)
                For Each dgr As DataGridViewRow In grdInfo.SelectedRows
                    Results.Add(lOwnerTest.colResults(dgr.Index))
                Next
                ' DoDragDrop does not return until the drop completes or is cancelled.
                grdInfo.DoDragDrop(Results, DragDropEffects.Copy)
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
    Private Sub ucGenericTestForm_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        'disconnects and release back pointers
        'prevents user forms that are still in scope when closing from blocking release of variables in quasi
        If lOwnerTest IsNot Nothing Then lOwnerTest.StoreParameters()
        ' Without this removal the module event would still call into a disposed control.
        RemoveHandler gModMain.evNotifyProductionComplete, AddressOf NotifyProdTestComplete
        QuasiEvents = Nothing
        lOwnerTest = Nothing
    End Sub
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
    Public ReadOnly Property MenuPTR As UserControl Implements iQSTUserControl.MenuPTR
        Get
            Return Me
        End Get
    End Property
    Public Overridable Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET) Implements iQSTUserControl.RunTimeInit 'clsTestSeqNET
        lOwnerTest = CType(OwnerTestptr, clsTestSeqNET)
        OwnerTestKey = lOwnerTest.Key
        lOwnerTest.RestoreParameters()
        ClsTestParamBindingSource.DataSource = lOwnerTest.colParameters
        ProdDisplayItemBindingSource.DataSource = lOwnerTest.ProductionMonitors
        TSeqParametersBindSource.DataSource = lOwnerTest
        btnAltSeq.Enabled = OptParams.SecondTestSite
        ' The columns are added only here, so RunTimeInit must run once per control, and before
        ' Load, which reads lOwnerTest.TestID.
        TestLUT.Columns.Add("TestKey") : TestLUT.Columns.Add("TestID")
        FillTestValueItems(TestLUT, lOwnerTest.TestID)
        ColTests.ValueMember = "TestKey" : ColTests.DisplayMember = "TestID"
        TSeqTestsBindSource.DataSource = lOwnerTest.TestSequence
        ClsTestResultBindingSource.DataSource = lOwnerTest.colResults
        GradeSummaryBindSource.DataSource = lOwnerTest.GradeSummary
        'Data Grid View Setup
        'set stat headers to show
        lOwnerTest.StatsToHide = -1 Xor CInt(2 ^ 1)
        Dim Stats As Long = lOwnerTest.StatsToHide
        For Each MenuItem As ToolStripMenuItem In StatisticsToolStripMenuItem.DropDownItems
            If myCDbl(CStr(MenuItem.Tag)) <> 0 Then
                ' An item is checked when its bit is clear, meaning the stat is not hidden. Items
                ' tagged 0 are skipped above.
                MenuItem.Checked = ((Stats And (1 << Byte.Parse(CStr(MenuItem.Tag)))) = 0)
            End If
        Next
        clsQSTTestNET.RefreshStatColumns(grdStats, lOwnerTest.StatsToHide)    'hide columns which arent in the above (basic) stats array
        ' The statistics drop-down stays open while items are clicked.
        StatisticsToolStripMenuItem.DropDown.AutoClose = False
        AddHandler AVGToolStripMenuItem.Click, AddressOf UpdateStats
        AddHandler MinToolStripMenuItem.Click, AddressOf UpdateStats
        AddHandler MaxToolStripMenuItem.Click, AddressOf UpdateStats
        AddHandler RangeToolStripMenuItem.Click, AddressOf UpdateStats
        AddHandler StdToolStripMenuItem.Click, AddressOf UpdateStats
        AddHandler CODToolStripMenuItem.Click, AddressOf UpdateStats
        AddHandler COVToolStripMenuItem.Click, AddressOf UpdateStats
    End Sub
    Public Function GetChart(ByVal SizeXmm As Integer, ByVal SizeYmm As Integer) As System.Drawing.Image Implements iQSTUserControl.GetChart
        ' This control provides no chart.
        GetChart = Nothing
    End Function
    Private Sub btnTestSeq_CheckedChanged(sender As Object, e As System.EventArgs) Handles btnTestSeq.CheckedChanged, btnAltSeq.CheckedChanged
        If lOwnerTest Is Nothing Then Exit Sub
        ' Any open cell edit is committed before the source swaps, so it lands in the sequence
        ' where it was made.
        If grdTests.IsCurrentCellInEditMode Then grdTests.EndEdit()
        If btnTestSeq.Checked Then
            TSeqTestsBindSource.DataSource = lOwnerTest.TestSequence
        Else
            TSeqTestsBindSource.DataSource = lOwnerTest.AltTestSequence
        End If
        ' This forces the grid to re-read the newly assigned list.
        TSeqTestsBindSource.ResetBindings(False)
    End Sub

    Private Sub btnGrading_Click(sender As Object, e As EventArgs) Handles btnGrading.Click
        ' The existing form is reused unless it was never made or has been disposed.
        If ofrmGrading Is Nothing OrElse ofrmGrading.IsDisposed Then ofrmGrading = New frmGrading
        gModMain.AdoptForm(ofrmGrading)
        ofrmGrading.Show()
    End Sub

    Private Sub cmdCustomRes_Click(sender As Object, e As EventArgs) Handles cmdCustomRes.Click
        If oFrmCustomRes Is Nothing OrElse oFrmCustomRes.IsDisposed Then oFrmCustomRes = New frmCustomRes
        gModMain.AdoptForm(oFrmCustomRes)
        oFrmCustomRes.Show()
    End Sub

    Private Sub cmdProductionDisplay_Click(sender As Object, e As EventArgs) Handles cmdProductionDisplay.Click
        If oFrmProductionDisplayControl Is Nothing OrElse oFrmProductionDisplayControl.IsDisposed Then oFrmProductionDisplayControl = New frmProductionDisplayControl
        gModMain.AdoptForm(oFrmProductionDisplayControl)
        oFrmProductionDisplayControl.Show()
    End Sub

    Private Sub ucProductionSetup_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' Load adds this column unconditionally, so the table is built only once per control.
            messageunabletodisplayrawdata.Columns.Add("Unable to display more than 650 data columns")
            messageunabletodisplayrawdata.Rows.Add({"Warning!"})
            grdResults.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            FillTestValueItems(TestLUT, lOwnerTest.TestID) 'need to set up the Tests combo box which is for each parameter
            ColTests.DataSource = TestLUT
            QuasiEvents = Quasi
            Activate = New MethodInvoker(AddressOf MyActivate)
            ' isLoaded is set before MyActivate and before the handler is added, so refresh events
            ' are forwarded from here on.
            isLoaded = True
            MyActivate()
            ' This is added on Load and removed on Disposed. A handler left on the module-level
            ' event would keep this control alive.
            AddHandler gModMain.evNotifyProductionComplete, AddressOf NotifyProdTestComplete
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModId)
        End Try
    End Sub
    Private Sub QuasiEvents_QuasiTestsUpdated(ByVal TestKeyRemoving As String, ByRef ModulesAffected As Object, ByRef SubTestCol As Object) Handles QuasiEvents.QuasiTestsUpdated
        ' The list is rebuilt whenever the set of tests changes. ColTests is rebound so the combo
        ' picks up the new rows.
        FillTestValueItems(TestLUT, "")
        ColTests.DataSource = TestLUT
    End Sub
    Private Sub lOwnerTest_ParamsChanged() Handles lOwnerTest.ParamsChanged
        ' The list is rebuilt with this test's ID whenever its parameters change.
        FillTestValueItems(TestLUT, lOwnerTest.TestID)
        ColTests.DataSource = TestLUT
    End Sub

    Private Sub lOwnerTest_ResultsCleared(doRefreshPlot As Boolean) Handles lOwnerTest.ResultsCleared
        'clears the grids showing test results and parameters, etc.
        Me.BeginInvoke(ptrClearResults, doRefreshPlot)
    End Sub
    Private Sub ShowGrading(lasthead As Boolean, HSAIntGrade As Short) Handles lOwnerTest.ShowGrading
        'displays grading in the grading table
        Me.BeginInvoke(ptrShowGrading, lasthead, HSAIntGrade)
    End Sub
    Private Sub eShowGrading(lasthead As Boolean, HSAIntGrade As Short)
        '~Quasi97.frmGenericTest
        'a variant of eShowGradingInline written for dotNet clsTestSeqNET
        Dim InGrade As Short
        Dim TG As DataTable = New DataTable
        Dim tRow As DataRow
        Dim tHead As Integer
        ' With no owner test or no heads, the grade grid is left as it was.
        If lOwnerTest Is Nothing OrElse lOwnerTest.NumOfHeads = 0 Then Exit Sub
        Try
            TG.Columns.Add()
            TG.Rows.Add({"No Test Results"})
            tRow = TG.Rows(0)
            If OptParams.Grading Then
                With lOwnerTest.colResults
                    If Not TConfig.Feat.SinglePartID Then
                        ' The table starts with one column, so with zero results the single "No
                        ' Test Results" cell remains.
                        While (TG.Columns.Count < .Count)
                            TG.Columns.Add()
                        End While
                        ' Colours are indexed by grid column. grdHeadGrades_CellFormatting reads
                        ' them by ColumnIndex, so the sizes must match.
                        ReDim ResultColors(TG.Columns.Count - 1)
                        Dim col As Short = 0
                        ' Columns run from the last item of colResults to the first, so col 0
                        ' shows the highest index.
                        For tHead = .Count - 1 To 0 Step -1
                            TG.Columns(col).ColumnName = .Item(tHead).Head
                            ' The first PASSLIST entry is used as an index into
                            ' GradeParams.GradeList.
                            If .Item(tHead).PASSLIST.Count > 0 Then   'no failures
                                InGrade = .Item(tHead).PASSLIST(0)  'got a grade
                                tRow(col) = GradeParams.GradeList(CInt(InGrade)).GradeName
                                ResultColors(col) = GradeParams.GradeList(CInt(InGrade)).PassColor
                            ElseIf .Item(tHead).FAILLIST.Count > 0 Then
                                tRow(col) = "Fail"
                                ResultColors(col) = 12 'QBColor.Red will not produce this value
                            Else
                                tRow(col) = " "
                                ResultColors(col) = 0 'QBColor.Black will not produce this value
                            End If
                            col += CType(1, Short)
                        Next
                    Else    'Single test part
                        ReDim ResultColors(0)
                        ' Before the last head the cell keeps "No Test Results".
                        If lasthead Then
                            ' HSAIntGrade of 0 or more is a grade index. -1 shows HSAGrade with
                            ' colour 0 from the ReDim. Below -1 shows HSAGrade in colour 12. Only
                            ' the first two reset FailureCount(0).
                            If HSAIntGrade >= -1 Then
                                If HSAIntGrade >= 0 Then
                                    tRow(0) = GradeParams.GradeList(CInt(HSAIntGrade)).GradeName
                                    ResultColors(0) = GradeParams.GradeList(CInt(HSAIntGrade)).PassColor
                                Else
                                    tRow(0) = lOwnerTest.HSAGrade
                                End If
                                OptParams.FailureCount(0) = 0
                            Else
                                tRow(0) = lOwnerTest.HSAGrade
                                ResultColors(0) = 12
                            End If
                        End If
                    End If
                End With
            Else
                ReDim ResultColors(0)
                tRow(0) = "Grading Off"
            End If
            SuspendLayout()
            ' Columns from the previous table are cleared before rebinding, so column names and
            ' counts never carry over.
            grdHeadGrades.DataSource = Nothing : grdHeadGrades.Columns.Clear()
            grdHeadGrades.DataSource = TG
            For Each col As DataGridViewColumn In grdHeadGrades.Columns
                col.MinimumWidth = 50
            Next
            ' The single grade row fills the grid height below the headers.
            grdHeadGrades.Rows(0).Height = grdHeadGrades.Height - grdHeadGrades.ColumnHeadersHeight
            ResumeLayout()
        Catch ex As Exception
            ExceptionHandler("ShowGrading ", ex, ErrModId)
        End Try

    End Sub
    Private Sub grdInfo_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles grdInfo.CellFormatting
        If lOwnerTest Is Nothing OrElse e.RowIndex >= lOwnerTest.colResults.Count Then Exit Sub
        Try
            With lOwnerTest.colResults(e.RowIndex)
                ' Rows with no pass and no fail are black, fail-only rows are red, and rows with a
                ' pass take their grade colour.
                If .PASSLIST.Count = 0 And .FAILLIST.Count = 0 Then
                    e.CellStyle.ForeColor = Color.Black
                ElseIf .PASSLIST.Count = 0 Then
                    e.CellStyle.ForeColor = Color.Red
                ElseIf .PASSLIST.Count > 0 Then
                    e.CellStyle.ForeColor = UTILS.QBColorNew(CByte(GradeParams.GradeList(.PASSLIST(0)).PassColor))
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub grdHeadGrades_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles grdHeadGrades.CellFormatting
        Try
            Dim pcolor As Short
            ' The font size in pixels is the smaller of first-column width / 6 and row height /
            ' 1.5. For example, width 120 and height 60 give min(20, 40) = 20 px.
            Dim cFont As New Font("Arial", CSng(Math.Min(grdHeadGrades.Columns(0).Width / 6, grdHeadGrades.Rows(0).Height / 1.5)), FontStyle.Regular, GraphicsUnit.Pixel)
            ' An index outside ResultColors throws here and is swallowed by the empty Catch,
            ' leaving default styling.
            pcolor = ResultColors(e.ColumnIndex)
            e.CellStyle.BackColor = UTILS.QBColorNew(CByte(pcolor))
            e.CellStyle.SelectionBackColor = UTILS.QBColorNew(CByte(pcolor))
            e.CellStyle.Font = cFont
            Select Case pcolor
                ' These colour codes get white text; all other codes get black.
                Case 0, 1, 2, 3, 4, 5, 6, 8, 9, 13
                    e.CellStyle.ForeColor = Color.White : e.CellStyle.SelectionForeColor = Color.White
                Case Else
                    e.CellStyle.ForeColor = Color.Black : e.CellStyle.SelectionForeColor = Color.Black
            End Select
            e.CellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            e.CellStyle.WrapMode = DataGridViewTriState.True
        Catch ex As Exception
        End Try
    End Sub
    Public Sub PickResult(rsidx As Short) Implements iQSTUserControl.PickResult
        DisplayResults(New Integer() {rsidx})
    End Sub
    Private Sub grdInfo_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdInfo.DataError,
                                                                                                                                    grdTests.DataError,
                                                                                                                                    grdResults.DataError,
                                                                                                                                    grdResultParams.DataError,
                                                                                                                                    grdStats.DataError,
                                                                                                                                    grdProductionDisplay.DataError,
                                                                                                                                    grdGrades.DataError,
                                                                                                                                    grdGradeSummary.DataError,
                                                                                                                                    grdHeadGrades.DataError
        ' Data errors in all these grids are cancelled so no default error dialog appears.
        e.Cancel = True
    End Sub

    Public Sub MyActivate()
        lOwnerTest.DoProductionDisplay(clsTestSeqNET.GaugeUpdateFreqE.OnActivate) 'refresh the production display for this test
        ' Invoke is synchronous, so the caller waits until the display reset has run on the UI
        ' thread.
        Me.Invoke(ptrResetProdDisplay)
    End Sub
    Public Sub RefreshProdDisplay()
        Try
            ProdDisplayItemBindingSource.ResetBindings(False)
        Catch ex As Exception
            ExceptionHandler("refreshProdDisplay", ex, ErrModId)
        End Try
    End Sub

    Private Sub lOwnerTest_RefreshProductionDisplay() Handles lOwnerTest.RefreshProductionDisplay
        ' Refresh requests are ignored until Load has finished.
        If isLoaded Then Me.Invoke(ptrResetProdDisplay)
    End Sub

    Private Sub NotifyProdTestComplete(Message As String, msgcol As Integer)
        lblProductionTest.Text = SysParams.PartID & " run"
        ' An empty message shows "..." rather than a blank label.
        If Message <> "" Then
            lblOutcome.Text = Message
        Else
            lblOutcome.Text = "..."
        End If
        ' FromArgb takes the alpha from the high byte, so a msgcol with alpha 0 draws transparent
        ' text. &HFFFF0000 gives opaque red.
        lblOutcome.ForeColor = Color.FromArgb(msgcol)
    End Sub
    Private Sub grdTests_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdTests.CellContentClick
    End Sub
    Private Sub grdTests_LostFocus(sender As Object, e As EventArgs) Handles grdTests.LostFocus
    End Sub
    ' Mono's combo cell keeps the chosen test's shown name (TestLUT's TestID) and shows its value as it
    ' is: the test's key is put in place of the name when the edit ends, and the name is shown for it.
    Private Sub grdTests_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles grdTests.CellEndEdit
        Dim r = TestLUT.Rows.Cast(Of DataRow).FirstOrDefault(Function(x) e.ColumnIndex = ColTests.Index AndAlso x("TestID").Equals(grdTests(e.ColumnIndex, e.RowIndex).Value))
        If r IsNot Nothing Then grdTests(e.ColumnIndex, e.RowIndex).Value = r("TestKey")
    End Sub
    Private Sub grdTests_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles grdTests.CellFormatting
        Dim r = TestLUT.Rows.Cast(Of DataRow).FirstOrDefault(Function(x) e.ColumnIndex = ColTests.Index AndAlso x("TestKey").Equals(e.Value))
        If r IsNot Nothing AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then e.Value = r("TestID")
    End Sub
    Private Sub lOwnerTest_StartingNextTest(Seq As Short, TestNum As Short) Handles lOwnerTest.StartingNextTest
        'updates the green marker on the side of the table indicating which test is being executed
        Try
            ' A negative Seq clears the running-test marker.
            If Seq < 0 Then grdTests.ClearSelection() : Exit Sub
            ' VB gives And a higher precedence than Or, so the marker moves only when the shown
            ' list matches the running one: Seq 0 for the main sequence, 1 for the alternate.
            If TSeqTestsBindSource.DataSource Is lOwnerTest.TestSequence And Seq = 0 Or
               TSeqTestsBindSource.DataSource Is lOwnerTest.AltTestSequence And Seq = 1 Then
                grdTests.Rows(TestNum).Selected = True
                ' This centres the running row, using integer division. For example, TestNum 10
                ' with 8 rows displayed gives a first row of 10 - 4 = 6; near the top it clamps to
                ' 0.
                If TestNum - grdTests.DisplayedRowCount(False) \ 2 >= 0 Then
                    grdTests.FirstDisplayedScrollingRowIndex = TestNum - grdTests.DisplayedRowCount(False) \ 2
                Else
                    grdTests.FirstDisplayedScrollingRowIndex = 0
                End If
                ' This processes pending messages so the marker repaints mid-run, but other queued
                ' UI events can also run re-entrantly here.
                System.Windows.Forms.Application.DoEvents()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub chkClampOnContact_CheckedChanged(sender As Object, e As EventArgs) Handles chkClampOnContact.CheckedChanged
        '~ScanQST4addons.
    End Sub

    Private Sub chkAbortonTestFailure_CheckedChanged(sender As Object, e As EventArgs) Handles chkAbortonTestFailure.CheckedChanged
        '~ScanQST4addons
    End Sub
End Class
