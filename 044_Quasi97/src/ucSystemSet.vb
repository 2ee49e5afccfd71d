''' <summary>
''' Screen of the system set/reset test (clsAlterSystem): its system settings in a property grid,
''' its stress items, and the read biases it reports.
''' </summary>
Public Class ucSystemSet
    Private Const ErrModID As String = "ucSystemSet: "
    Public OwnerTest As clsAlterSystem

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        OwnerTestptr.StatsToHide = OptParams.ExportStatsFromOptions()
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        ' CType throws if the owner test is not a clsAlterSystem, so this screen only accepts that
        ' test type.
        OwnerTest = CType(OwnerTestptr, clsAlterSystem)
        ' The settings panel takes the place of the default parameter grid.
        pnlParamSplit.Controls.Remove(grdTestParam)
        Me.Controls.Remove(pnlParams)
        pnlParamSplit.Controls.Add(pnlParams, 0, 0)
        pnlParams.Dock = DockStyle.Fill
        ' The splitter starts at the settings panel's minimum width, so the panel opens no
        ' narrower than that.
        pnlParamResultSplit.SplitterDistance = pnlParams.MinimumSize.Width
    End Sub

    Private Sub MyActivate()
        ' Returns early when RunTimeInit has not yet set OwnerTest.
        If OwnerTest Is Nothing Then Return
        Me.Text = OwnerTest.TestIDandSetup
        btnStress.Image = If(OwnerTest.Stress.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
        pgSystem.Refresh()
    End Sub

    Private Sub ucSystemSet_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If OwnerTest Is Nothing Then Exit Sub
        Try
            ' Parameters are restored before the property grid is bound, so the grid shows the
            ' restored values.
            OwnerTest.RestoreParameters()
            pgSystem.SelectedObject = OwnerTest
            ' Activate keeps MyActivate for later activations; it is also called once here to set
            ' the title and stress image.
            Activate = New MethodInvoker(AddressOf MyActivate)
            MyActivate()
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    Private Sub btnStress_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        ' The image is read again after ShowForm returns, so it matches any stress items changed
        ' in that form.
        btnStress.Image = If(OwnerTest.Stress.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
    End Sub

    Private Sub ucSystemSet_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        OwnerTest = Nothing
    End Sub
End Class
