''' <summary>
''' Screen of the Transverse (transfer curve) test: amplitude against field on the chart, the test's
''' parameters in the parameter grid, its statistics and data in the result tabs.
''' </summary>
Public Class ucTransverse
    Private Const ErrModID As String = "ucTransverse: "
    Public OwnerTest As TransferFunctionTest

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        ' StatsToHide must be set before the base class reads it for the statistics menu.
        OwnerTestptr.StatsToHide = OptParams.ExportStatsFromOptions()
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        OwnerTest = CType(OwnerTestptr, TransferFunctionTest)
        grdTestParam.DataSource = OwnerTest.colParameters
        contextMenuParams.Items.Add("Stress...", Nothing, AddressOf mnuStress_Click)
        With grfdata
            .PeString.XAxisLabel = "Field (Oe)"
            .PeString.YAxisLabel = "Amplitude (" & OwnerTest.AmpUnits.ToString & ")"
            .PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Line
            .PeFunction.ReinitializeResetImage()
            .Invalidate()
        End With
    End Sub

    Private Sub MyActivate()
        If OwnerTest Is Nothing Then Return
        Me.Text = OwnerTest.TestIDandSetup
        grfdata.PeString.MainTitle = Me.Text
        grdTestParam.Refresh()
    End Sub

    Private Sub ucTransverse_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If OwnerTest Is Nothing Then Exit Sub
        Try
            OwnerTest.RestoreParameters()
            Activate = New MethodInvoker(AddressOf MyActivate)
            MyActivate()
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    Private Sub mnuStress_Click(ByVal sender As Object, ByVal e As EventArgs)
        OwnerTest.Stress.ShowForm()
    End Sub

    Private Sub grdTestParam_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grdTestParam.CellEndEdit
        ' The stored value may differ from the typed one (limits, units), so the grid shows it again.
        If OwnerTest IsNot Nothing Then OwnerTest.RefreshLogHeader = True
        grdTestParam.Refresh()
    End Sub

    Private Sub ucTransverse_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        OwnerTest = Nothing
    End Sub
End Class
