Imports Gigasoft.ProEssentials.Enums
''' <summary>
''' The DC Spectrum Test's screen: the generic test form with the test's parameters (RBW, scale,
''' unit, average, field) in its parameter grid, a Preconditioning button under it, and the
''' averaged spectrum plotted against frequency in kHz.
''' </summary>
Public Class ucDCSpect
    Inherits Quasi97.ucGenericTestForm
    Const ErrModID As String = "ucDCSpectrum"

    ''' <summary>
    ''' Set in RunTimeInit and cleared when the control is disposed.
    ''' </summary>
    Public OwnerTest As clsDCSpectrum
    Private WithEvents btnPreConditioning As New Button With {.Text = "Preconditioning", .Dock = DockStyle.Bottom, .ImageAlign = ContentAlignment.MiddleLeft}

    Private Sub btnPreConditioning_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPreConditioning.Click
        OwnerTest.PreConditioning.ShowForm()
        ' Refreshes the button image after the form closes, since stress items may have been
        ' enabled or disabled there.
        myActivate()
    End Sub

    Public Sub myActivate()
        Text = OwnerTest.TestID & "." & OwnerTest.UserName
        ' Shows the checked image when the preconditioning has any enabled stress item, otherwise
        ' the unchecked one.
        btnPreConditioning.Image = CType(IIf(OwnerTest.PreConditioning.HasEnabledStressItems(), My.Resources.checked, My.Resources.unchecked), System.Drawing.Image)
    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTest = CType(OwnerTestptr, clsDCSpectrum)
        OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions()
        grdTestParam.DataSource = OwnerTest.colParameters
        ' Docked at the bottom of the parameter panel, below the parameter grid.
        pnlParamResult.Panel1.Controls.Add(btnPreConditioning)
        With grfdata
            .PeString.YAxisLabel = "Amplitude"
            .PeString.XAxisLabel = "Frequency (kHz)"
            .PePlot.Method = SGraphPlottingMethod.Line
            .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
            ' Applies the plot settings above before the graph is redrawn.
            .PeFunction.ReinitializeResetImage()
            .Invalidate()
        End With
        Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
        ' The host calls Activate to refresh the title and the button image.
        Activate = AddressOf myActivate
        myActivate()
    End Sub

    ''' <summary>Stores the parameters once when the screen closes.</summary>
    Private Sub ucDCSpect_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        ' The null check and reset make StoreParameters run once, even if Disposed is raised
        ' again.
        If OwnerTest IsNot Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub
End Class
