''' <summary>
''' Screen of the Quasi-Static Tests: the list of simple tests (type, field, bias, iterations,
''' enable, preconditioning) and the averages, with the results in the result tabs.
''' </summary>
Public Class ucQuasiStatic
    Private Const ErrModID As String = "ucQuasiStatic: "
    Public OwnerTest As QuasiStaticTests

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        OwnerTestptr.StatsToHide = OptParams.ExportStatsFromOptions()
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        OwnerTest = CType(OwnerTestptr, QuasiStaticTests)
        DoubleBufferedDGV(grdTests, True)
        colTestType.DataSource = [Enum].GetValues(GetType(QuasiStaticTests.QSTSimpleTestsEn))
        colTestType.ValueType = GetType(QuasiStaticTests.QSTSimpleTestsEn)
        ' The test list takes the place of the default parameter grid.
        pnlParamSplit.Controls.Remove(grdTestParam)
        Me.Controls.Remove(pnlParams)
        pnlParamSplit.Controls.Add(pnlParams, 0, 0)
        pnlParams.Dock = DockStyle.Fill
        pnlParamResultSplit.SplitterDistance = pnlParams.MinimumSize.Width
    End Sub

    Private Sub ucQuasiStatic_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If OwnerTest Is Nothing Then Exit Sub
        Try
            OwnerTest.RestoreParameters()
            QuasiStaticTestsBindingSource.DataSource = OwnerTest
            grdTests.DataSource = New BindingSource(OwnerTest.TestSequence, Nothing)
            Activate = New MethodInvoker(AddressOf MyActivate)
            MyActivate()
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    Private Sub MyActivate()
        If OwnerTest Is Nothing Then Return
        Me.Text = OwnerTest.TestIDandSetup
        grdTests.Refresh()
    End Sub

    ''' <summary>
    ''' A changed test list changes the result columns, so the results are registered again.
    ''' </summary>
    Private Sub grdTests_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grdTests.CellEndEdit
        If OwnerTest Is Nothing Then Exit Sub
        OwnerTest.RefreshLogHeader = True
        OwnerTest.RegisterResults()
        grdTests.Refresh()
    End Sub

    Private Sub grdTests_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grdTests.CellContentClick
        If e.RowIndex < 0 OrElse e.ColumnIndex <> colPrecond.Index OrElse OwnerTest Is Nothing Then Exit Sub
        OwnerTest.TestSequence(e.RowIndex).Precond.ShowForm()
    End Sub

    Private Sub grdTests_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles grdTests.CurrentCellDirtyStateChanged
        ' Check boxes and type choices take effect at once instead of when the cell is left.
        If grdTests.IsCurrentCellDirty AndAlso Not TypeOf grdTests.CurrentCell Is DataGridViewTextBoxCell Then
            grdTests.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub grdTests_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles grdTests.DataError
        e.Cancel = True
    End Sub

    Private Sub ucQuasiStatic_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        OwnerTest = Nothing
    End Sub
End Class
