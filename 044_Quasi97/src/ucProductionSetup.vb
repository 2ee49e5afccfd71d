' Hosts the display for a test sequence owner, mirroring the events that the owner raises into
' grids, a plot image and an info binding. Each event handler hands its work to the control's
' thread through a delegate field: Invoke for form initialisation and BeginInvoke for info, plot
' and result updates. OpenTestMenus walks the main and alternate sequences and briefly makes each
' enabled .NET test that has no control yet the current test, then restores the one that was
' current. The constructor double-buffers the grids, keeps the designer columns, and adds a Go To
' item to the test grid's copy-paste menu. FirstSubsetIDX is reset to a single 0 entry on
' construction and on every ClearResults.
Partial Public Class ucProductionSetup
    Implements iQSTUserControl

    Friend WithEvents DataGridViewTextBoxColumn23 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn24 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn25 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn26 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn27 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn28 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn29 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn30 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn31 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn32 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn33 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn34 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn35 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn36 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn37 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn38 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn39 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn40 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ClsDGVSuggestColumn1 As Quasi97.clsDGVSuggestColumn
    Friend WithEvents ColTests As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents EnableDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents RetestOnFailDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents HeadDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Channel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TestTimeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GradeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FailCodeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DatecolDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TimeColDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PartIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CommentsDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TestNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OperatorIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TesterIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SpecIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LotIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataReferenceDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PartRefDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CyclesDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn

#Region "Preamble"

#Region "Class information and Custom events"

    ''' <summary>
    ''' Source of the InitTestForms, NewInfoAvailable, NewPlotAvailable and NewResultsAvailable
    ''' events handled below.
    ''' </summary>
    Private WithEvents lOwnerTest As clsTestSeqNET

#End Region

    Public Property OwnerTestKey As String = "" Implements iQSTUserControl.OwnerTestKey 'formerly the "CustomTestKey"

    ''' <summary>
    ''' Set to True while DisplayInfo resets the result bindings, so code reading it can tell that
    ''' refresh apart from user edits.
    ''' </summary>
    Public CodeChanging As Boolean = False

    Private WithEvents QuasiEvents As QuasiCls

    Public Property Activate As MethodInvoker Implements iQSTUserControl.Activate

    Private Sub OpenTestMenus()
        ' On program startup, must force all tests to load. 
        Dim gCTN As Object
        ' Keep the current test so it can be put back after the loop has switched through the
        ' unloaded tests.
        gCTN = gModMain.CurTestNet
        ' Disabled entries and tests already in Quasi.TestControls are skipped.
        For Each ts As clsTestSeqNET.TestSeqItem In lOwnerTest.TestSequence
            If ts.Enable Then
                If Not Quasi.TestControls.ContainsKey(ts.TestKey) Then
                    ' This test not yet loaded, so load it now
                    If Quasi.TestListLegacy(ts.TestKey).NETOBJ Then
                        gModMain.CurTestNet = Quasi.TestListLegacy(ts.TestKey).TestPtr
                    End If
                End If
            End If
        Next

        ' The alternate sequence follows the same rules as the main sequence, so its tests are
        ' brought up too.
        For Each ts As clsTestSeqNET.TestSeqItem In lOwnerTest.AltTestSequence
            If ts.Enable Then
                If Not Quasi.TestControls.ContainsKey(ts.TestKey) Then
                    ' This test not yet loaded, so load it now
                    If Quasi.TestListLegacy(ts.TestKey).NETOBJ Then
                        gModMain.CurTestNet = Quasi.TestListLegacy(ts.TestKey).TestPtr
                    End If
                End If
            End If
        Next
        ' Lets pending window messages from the test switches run before the original test is
        ' restored.
        System.Windows.Forms.Application.DoEvents()
        gModMain.CurTestNet = gCTN
    End Sub
    ''' <summary>
    ''' Resets FirstSubsetIDX to the single entry 0, for example from 0, 5, 12 back to 0. With the
    ''' default False nothing else happens. With True the plot image is cleared, the info binding is
    ''' refreshed and DisplayResults(Nothing) empties the shown results.
    ''' </summary>
    Public Sub ClearResults(Optional ByVal DoRefreshMenu As Boolean = False)
        FirstSubsetIDX.Clear()
        FirstSubsetIDX.Insert(0, 0)
        If DoRefreshMenu Then
            Me.grfdata.Image = Nothing
            DisplayInfo()
            DisplayResults(Nothing) ' clear the results for this subtest
        End If
    End Sub

    ''' <summary>
    ''' Uses Invoke rather than BeginInvoke, so the raising code waits until OpenTestMenus has
    ''' finished on the control's thread.
    ''' </summary>
    Private Sub lOwnerTest_InitTestForms() Handles lOwnerTest.InitTestForms
        Invoke(ptrInitSubTests)
    End Sub

    ''' <summary>
    ''' BeginInvoke queues DisplayInfo and returns at once, so the raiser does not wait for the
    ''' refresh.
    ''' </summary>
    Private Sub OwnerTest_NewInfoAvailable() Handles lOwnerTest.NewInfoAvailable
        BeginInvoke(ptrDisplayInfo)
    End Sub

    ''' <summary>
    ''' The test key is passed along, but NewPlotAvail only uses the image.
    ''' </summary>
    Private Sub lOwnerTest_NewPlotAvailable(tKey As String, img As Image) Handles lOwnerTest.NewPlotAvailable
        BeginInvoke(ptrNewPlotAvail, tKey, img)
    End Sub

    ''' <summary>
    ''' Switches to the plot tab only while splParams is visible. The image itself is always
    ''' replaced.
    ''' </summary>
    Public Sub NewPlotAvail(tkey As String, img As Image)
        If splParams.Visible Then
            If tbResults.SelectedTab IsNot tbPlot Then
                tbResults.SelectedTab = tbPlot
            End If
        End If
        Me.grfdata.Image = img
    End Sub

    ''' <summary>
    ''' The result index array is handed unchanged to DisplayResults on the control's thread.
    ''' </summary>
    Private Sub OwnerTest_NewResultsAvailable(rsList() As Integer) Handles lOwnerTest.NewResultsAvailable
        BeginInvoke(ptrDisplayResult, rsList)
    End Sub

    Public Sub DisplayInfo()
        'Gets the current information about this test and display it.
        CodeChanging = True
        ' False tells bound controls that item values changed, not the list's structure, so they
        ' re-read the current values.
        ClsTestResultBindingSource.ResetBindings(False)
        CodeChanging = False
    End Sub

#End Region

#Region " Test Controls "

    ''' <summary>
    ''' Delegates are built once per instance and reused by the event handlers for each cross-thread
    ''' call.
    ''' </summary>
    Private ptrDisplayInfo As MethodInvoker = New MethodInvoker(AddressOf DisplayInfo)
    Private ptrNewPlotAvail As clsTestSeqNET.dNewPlot = New clsTestSeqNET.dNewPlot(AddressOf NewPlotAvail)
    Private ptrDisplayResult As clsQSTTestNET.dDisplayResult = New clsQSTTestNET.dDisplayResult(AddressOf DisplayResults)
    Private ptrClearResults As clsQSTTestNET.dClearResults = New clsQSTTestNET.dClearResults(AddressOf ClearResults)
    Private ptrShowGrading As clsTestSeqNET.dShowGrading = New clsTestSeqNET.dShowGrading(AddressOf eShowGrading)
    Private ptrInitSubTests As MethodInvoker = New MethodInvoker(AddressOf OpenTestMenus)
    Private ptrResetProdDisplay As MethodInvoker = New MethodInvoker(AddressOf RefreshProdDisplay)

#End Region

#Region " Form Functions "


    ''' <summary>
    ''' Both the constructor and ClearResults leave FirstSubsetIDX holding just 0.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call
        DoubleBufferedDGV(grdInfo, True)
        DoubleBufferedDGV(grdResults, True)
        DoubleBufferedDGV(grdStats, True)
        DoubleBufferedDGV(grdGrades, True)
        DoubleBufferedDGV(grdResultParams, True)
        DoubleBufferedDGV(grdTests, True)
        DoubleBufferedDGV(grdGradeSummary, True)
        FirstSubsetIDX.Insert(0, 0)

        ' Turning off column generation keeps these bound grids on their designer-defined columns
        ' instead of one per data source property.
        Me.grdGrades.AutoGenerateColumns = False
        Me.grdStats.AutoGenerateColumns = False
        Me.grdResultParams.AutoGenerateColumns = False
        Me.grdGrades.AutoGenerateColumns = False
        Me.grdTests.AutoGenerateColumns = False
        Me.grdGradeSummary.AutoGenerateColumns = False
        ' The copy-paste helper owns grdTests' context menu, and the Go To item is added to that
        ' same menu.
        EnhGrid = New clsGridCopyPaste(grdTests)
        Dim tsmi As ToolStripMenuItem = CType(EnhGrid.CM.Items.Add("Go To", My.Resources.Link), ToolStripMenuItem)
        AddHandler tsmi.Click, AddressOf gotomenu_Click

    End Sub

    ''' <summary>
    ''' Makes the test under the grid's current row the current test. If no row is selected, nothing
    ''' happens. Keys missing from Quasi.TestListLegacy are ignored, and any exception is passed to
    ''' ExceptionHandler.
    ''' </summary>
    Private Sub gotomenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim tKey As String
            If grdTests.CurrentRow Is Nothing Then Exit Sub
            ' Rows of grdTests are bound to TestSeqItem objects, so the cast yields the row's test
            ' key.
            tKey = CType(grdTests.CurrentRow.DataBoundItem, clsTestSeqNET.TestSeqItem).TestKey
            If Quasi.TestListLegacy.ContainsKey(tKey) Then gModMain.CurTestNet = Quasi.TestListLegacy(tKey).TestPtr
        Catch ex As Exception
            ExceptionHandler("gotoMenu", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Starts with the single entry 0 and is returned to that state by ClearResults.
    ''' </summary>
    Public FirstSubsetIDX As New List(Of Integer)
    Public TestLUT As New DataTable

    Private WithEvents EnhGrid As clsGridCopyPaste

    Dim isLoaded As Boolean = False

    Public messageunabletodisplayrawdata As New DataTable
#End Region

End Class
