' A WinForms control for editing a StaticTests owner. RunTimeInit must run before Load: it
' attaches the owner, prepares the grids and moves pnlParams into the parameter area. Load then
' restores the owner's parameters and binds grdTests and StaticTestsBindingSource to it. Preamp
' changes raised by the owner are queued onto the control's thread and rebind grdTests. In-place
' edits register results, and disposal stores parameters before detaching the owner.
Imports PreampBaseNET
Imports ISITestResults
Imports HDATests
Public Class ucStaticTests
    Private Const ErrModId As String = "ucStaticTests"
    ''' <summary>
    ''' Kept as a field so onPreampChanged can hand the same delegate to BeginInvoke each time.
    ''' </summary>
    Private ptrPreampChanged As MethodInvoker = AddressOf Preampchanged
    Public WithEvents OwnerTestTSafe As StaticTests
    Private enhGrid As clsGridCopyPaste
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub cmdPreCond_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cmdPreCond.Click
        OwnerTestTSafe.PreTest.ShowForm()
        ' Reads the pre-test state after ShowForm returns, so the icon shows checked only while
        ' enabled stress items exist.
        cmdPreCond.Image = CType(IIf(OwnerTestTSafe.PreTest.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked), System.Drawing.Image)
    End Sub

    Public Sub Preampchanged()
        DGVRebind(grdTests)
    End Sub

    Private Sub onPreampChanged() Handles OwnerTestTSafe.PreampChanged
        ' BeginInvoke queues the rebind on the control's own thread and returns without waiting,
        ' so the handler can run on another thread.
        Me.BeginInvoke(ptrPreampChanged)
    End Sub

    ''' <summary>
    ''' With a menu control, the menu takes grdTestParam's cell (0,0), and the splitters are sized
    ''' from the control's size: a height of 500 puts pnlMain's splitter at 100. Without a menu,
    ''' grdTestParam binds directly to the owner's parameters.
    ''' </summary>
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Control = Nothing)
        If paramMenu IsNot Nothing Then
            With MyBase.pnlParamSplit
                .Controls.Remove(grdTestParam)
                .Controls.Add(paramMenu, 0, 0)
                Me.Controls.Remove(paramMenu)
                pnlMain.Dock = DockStyle.Fill
                MyBase.pnlMain.SplitterDistance = CInt(0.2 * Me.Height)
                MyBase.pnlParamResultSplit.SplitterDistance = CInt(0.5 * Me.Width)
                paramMenu.Dock = DockStyle.Fill
                .AutoScroll = True
            End With
        Else
            MyBase.grdTestParam.DataSource = OwnerTestTSafe.colParameters
        End If
    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        OwnerTestTSafe = OwnerTestptr
        ' StatsToHide has to be set before RefreshStatColumns, which is passed it to decide
        ' grdStats' columns.
        OwnerTestTSafe.StatsToHide = OptParams.ExportStatsFromOptions()
        clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTestTSafe.StatsToHide)
        DoubleBufferedDGV(grdTests, True)
        ' Turned off so binding Tests in Load shows only the columns defined in the designer.
        grdTests.AutoGenerateColumns = False
        InitDefaultTestForm(pnlParams)
        enhGrid = New clsGridCopyPaste(grdTests)

    End Sub
    Private Sub ucStaticTests_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        If Not OwnerTestTSafe Is Nothing Then
            ' Parameters are stored while the owner is still referenced, before the reference is
            ' cleared.
            OwnerTestTSafe.StoreParameters()
            OwnerTestTSafe = Nothing
        End If
    End Sub
    Private Sub ucStaticTests_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not OwnerTestTSafe Is Nothing Then
            If Not OwnerTestTSafe Is Nothing Then OwnerTestTSafe.RestoreParameters()

            grdTests.DataSource = OwnerTestTSafe.Tests
            StaticTestsBindingSource.DataSource = OwnerTestTSafe
            cmdPreCond.Image = CType(IIf(OwnerTestTSafe.PreTest.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked), System.Drawing.Image)
        End If
    End Sub

    Private Sub StaticTestsBindingSource_BindingComplete(sender As Object, e As BindingCompleteEventArgs) Handles StaticTestsBindingSource.BindingComplete
        ' Static flag blocks re-entry, because ResetCurrentItem rebinds and can raise
        ' BindingComplete again inside this handler.
        Static InBindingCompleteEvent As Boolean = False
        If InBindingCompleteEvent Then Exit Sub
        InBindingCompleteEvent = True
        StaticTestsBindingSource.ResetCurrentItem()
        InBindingCompleteEvent = False
    End Sub

    Private Sub grdTests_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles grdTests.CellValueChanged
        Try
            ' The edit-mode check limits this to edits made by the user in a cell. Any exception
            ' from registering results is discarded.
            If Not OwnerTestTSafe Is Nothing And grdTests.IsCurrentCellInEditMode() Then
                OwnerTestTSafe.RefreshLogHeader = True
                OwnerTestTSafe.RegisterResults()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub grdTests_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdTests.EditingControlShowing
        Dim tt As dgvEditControl

        If TypeOf e.Control Is dgvEditControl Then
            Try
                tt = CType(e.Control, dgvEditControl)
                tt.Items.Clear()
                Dim n As Short, elements As Short
                ' StaticsColnonPreampTests is read with indexes 1 to Count, so a count of 3 adds
                ' items 1, 2 and 3.
                elements = CShort(StaticsColnonPreampTests.Count)
                For n = 1 To elements
                    tt.Items.Add(StaticsColnonPreampTests(n).iD.ToString)
                Next n
                For Each PreampTest As PreampBaseNET.iPreampTest In HSAUtils.ColSystemTests.Values
                    tt.Items.Add(PreampTest.ID)
                Next
                For Each PreampTest As PreampBaseNET.iPreampTest In HSAUtils.colHdTests.Values
                    tt.Items.Add(PreampTest.ID)
                Next
                ' Sorting merges the non-preamp, system and HD test IDs into one alphabetical
                ' list.
                tt.Sorted = True
                tt = Nothing
            Catch ex As Exception
                ExceptionHandler("EditControlShowing ", ex, ErrModId)
            End Try
        End If
    End Sub
    Private Sub grdTests_GotFocus(sender As Object, e As EventArgs) Handles grdTests.GotFocus
        Dim ts As StaticTests = OwnerTestTSafe
    End Sub

    Private Sub chkExtendedRange_CheckedChanged(sender As Object, e As EventArgs) Handles chkExtendedRange.CheckedChanged
    End Sub


End Class
