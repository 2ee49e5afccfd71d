Imports System.ComponentModel

''' <summary>
''' Base screen of a test without a chart: the result list on top, the test's parameters (or the
''' panel a derived screen puts into pnlParamSplit) and its result grids below.
''' </summary>
Public Class ucGenericNoGraph
    Implements iQSTUserControl

    Private Const ErrModID As String = "ucGenericNoGraph: "

    ''' <summary>
    ''' Declared WithEvents: assigning it in RunTimeInit connects every Handles lOwnerTest.* handler
    ''' below, and setting it to Nothing on Disposed disconnects them.
    ''' </summary>
    Public WithEvents lOwnerTest As clsQSTTestNET

    ''' <summary>
    ''' These delegates are made once per screen; the test-event handlers pass them to BeginInvoke
    ''' so DisplayInfo, DisplayResults and ClearResults run on the control's thread.
    ''' </summary>
    Private ptrDisplayInfo As New MethodInvoker(AddressOf DisplayInfo)
    Private ptrDisplayResult As New clsQSTTestNET.dDisplayResult(AddressOf DisplayResults)
    Private ptrClearResults As New clsQSTTestNET.dClearResults(AddressOf ClearResults)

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
    ''' disposal; ShortLabel returns the same text.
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

    Public Overridable Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET) Implements iQSTUserControl.RunTimeInit
        lOwnerTest = OwnerTestptr
        OwnerTestKey = lOwnerTest.Key

        ' StatsToHide is a bit mask in which a set bit n hides the statistic whose menu item has
        ' Tag n. E.g. Tag "3" tests 1 << 3 = 8, so with StatsToHide = 8 that item starts unchecked
        ' and with 0 it starts checked.
        Dim statidx As Long = lOwnerTest.StatsToHide
        For Each mnuitem As ToolStripMenuItem In StatisticsToolStripMenuItem.DropDownItems
            ' Tag 0 is CLOSE, which has no statistic bit.
            If Val(mnuitem.Tag) <> 0 Then
                mnuitem.Checked = ((statidx And (1 << CInt(Val(mnuitem.Tag)))) = 0)
                AddHandler mnuitem.Click, AddressOf UpdateStats
            End If
        Next
        ' The statistics dropdown stays open while items are toggled; only the CLOSE item lets it
        ' and the context menu close again.
        StatisticsToolStripMenuItem.DropDown.AutoClose = False
        clsQSTTestNET.RefreshStatColumns(grdStats, lOwnerTest.StatsToHide)

        ' With no results yet, the grids stay unbound until the test raises an event.
        If lOwnerTest.colResults.Count > 0 Then
            DisplayInfo()
            DisplayResults()
        End If
    End Sub

    ''' <summary>
    ''' Test events can arrive off the UI thread; BeginInvoke queues the work on the control's thread.
    ''' </summary>
    Protected Overridable Sub OnResultsCleared(ByVal doRefreshMenu As Boolean) Handles lOwnerTest.ResultsCleared
        Me.BeginInvoke(ptrClearResults, doRefreshMenu)
    End Sub

    Protected Overridable Sub onNewInfoAvailable() Handles lOwnerTest.NewInfoAvailable
        Me.BeginInvoke(ptrDisplayInfo)
    End Sub

    ''' <summary>
    ''' rsList is an Integer(), which is not an Object(), so BeginInvoke passes it as one argument
    ''' instead of spreading it out.
    ''' </summary>
    Protected Overridable Sub onNewResultsAvailable(ByVal rsList As Integer()) Handles lOwnerTest.NewResultsAvailable
        Me.BeginInvoke(ptrDisplayResult, rsList)
    End Sub

    ''' <summary>
    ''' This screen has no chart of its own to reset. With DoRefreshMenu False nothing happens; with
    ''' True the list and grids are rebound.
    ''' </summary>
    Public Sub ClearResults(Optional ByVal DoRefreshMenu As Boolean = False)
        If DoRefreshMenu Then
            DisplayInfo()
            DisplayResults()
        End If
    End Sub

    Public Sub DisplayInfo()
        If lOwnerTest Is Nothing Then Exit Sub
        ' Unhooked while the grid is rebound, so the current-cell changes caused by rebinding do
        ' not show a result midway.
        RemoveHandler grdInfo.CurrentCellChanged, AddressOf grdInfo_CurrentCellChanged
        grdInfo.DataSource = Nothing
        grdInfo.DataSource = New BindingList(Of ResultNet)(lOwnerTest.colResults)
        AddHandler grdInfo.CurrentCellChanged, AddressOf grdInfo_CurrentCellChanged
    End Sub

    ''' <summary>
    ''' Only rsList(0) is used. Called with Nothing, rsList becomes one element holding 0, so result
    ''' 0 is shown; an index at or past Count (any index when there are no results) unbinds all four
    ''' grids.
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
                ' columns and a 10-column table add columns 8 and 9, each bound by its column
                ' name.
                Dim newcol As New DataGridViewTextBoxColumn
                newcol.HeaderText = theResultNet.Results.Columns(col).ColumnName
                newcol.DataPropertyName = newcol.HeaderText
                grdStats.Columns.Add(newcol)
            Next
            grdStats.DataSource = theResultNet.Results.DefaultView
            grdResultParams.DataSource = New BindingList(Of KeyValuePair(Of String, Object))(theResultNet.Parameters)
            grdGrades.DataSource = New BindingList(Of TestGradeType)(theResultNet.Grades)
        Else
            grdResults.DataSource = Nothing
            grdStats.DataSource = Nothing
            grdResultParams.DataSource = Nothing
            grdGrades.DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' This screen has no chart to export.
    ''' </summary>
    Public Function GetChart(ByVal SizeXmm As Integer, ByVal SizeYmm As Integer) As System.Drawing.Image Implements iQSTUserControl.GetChart
        Return Nothing
    End Function

    Public Sub PickResult(ByVal rsidx As Short) Implements iQSTUserControl.PickResult
        DisplayResults(New Integer() {rsidx})
    End Sub

    Private Sub grdInfo_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If grdInfo.CurrentCell Is Nothing Then Exit Sub
        ' Grid rows follow colResults order as bound by DisplayInfo, so the row index is used as
        ' the result index.
        DisplayResults(New Integer() {grdInfo.CurrentCell.RowIndex})
    End Sub

    Private Sub onDataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles grdInfo.DataError, grdStats.DataError, grdResults.DataError, grdResultParams.DataError, grdGrades.DataError, grdTestParam.DataError
        ' Handling DataError replaces the grid's default error dialog; a cell value the grid
        ' cannot show or parse is cancelled without a message.
        e.Cancel = True
    End Sub

    Private Sub mnuShowHideParams_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowHideParams.Click
        pnlParamResultSplit.Panel1Collapsed = Not pnlParamResultSplit.Panel1Collapsed
    End Sub

    Private Sub ShowHideInfoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowHideInfoToolStripMenuItem.Click
        pnlMain.Panel1Collapsed = Not pnlMain.Panel1Collapsed
    End Sub

    ''' <summary>
    ''' A checked statistic is shown: its bit in StatsToHide is cleared.
    ''' </summary>
    Private Sub UpdateStats(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Checked is read as it stands when Click fires. E.g. a checked Tag 5 item clears bit 32
        ' of StatsToHide and an unchecked one sets it; the Long shift (1L) allows tags up to 63.
        Dim mnuitem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        If mnuitem.Checked Then
            lOwnerTest.StatsToHide = lOwnerTest.StatsToHide And Not (1L << CInt(Val(mnuitem.Tag)))
        Else
            lOwnerTest.StatsToHide = lOwnerTest.StatsToHide Or (1L << CInt(Val(mnuitem.Tag)))
        End If
        clsQSTTestNET.RefreshStatColumns(grdStats, lOwnerTest.StatsToHide)
    End Sub

    Private Sub StatisticsToolStripMenuItem_DropDownOpened(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatisticsToolStripMenuItem.DropDownOpened
        ' Keeps the context menu open while the statistics dropdown is in use.
        contextMenuParams.AutoClose = False
    End Sub

    Private Sub CLOSEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CLOSEToolStripMenuItem.Click
        ' AutoClose is restored first so the Close calls that follow take effect, and the submenu
        ' closes before its parent.
        contextMenuParams.AutoClose = True
        StatisticsToolStripMenuItem.DropDown.Close()
        contextMenuParams.Close()
    End Sub

    Private Sub ucGenericNoGraph_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        If lOwnerTest IsNot Nothing Then
            ' The test's parameters are stored, then clearing lOwnerTest disconnects its events so
            ' no BeginInvoke is aimed at the disposed control, which would throw.
            lOwnerTest.StoreParameters()
            lOwnerTest = Nothing
        End If
    End Sub

End Class
