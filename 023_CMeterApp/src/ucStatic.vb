''' <summary>
''' A Windows Forms control that edits the parameters of a clsCTest and plots its results.
''' RunTimeInit binds OwnerTest and configures the graph, and the Load handler relies on that
''' reference. Load restores the stored parameters, fills the plot-option list and shows or hides
''' the resistance fields. Each edit handler parses its text box, writes the value into OwnerTest
''' and then shows the stored value back. Disposed saves the parameters and releases the test.
''' </summary>
Friend Class ucStatic
	Inherits Quasi97.ucGenericTestForm
	Public OwnerTest As clsCTest
	Const ErrModID As String = "frmCMeter: "
    Public RowColChangeActive As Boolean
	Private Sub btnPreConditioning_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPreConditioning.Click
		OwnerTest.PreConditioning.ShowForm()
        ' The image is refreshed after ShowForm returns, so it shows whether any stress item is
        ' enabled after editing.
        btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
	End Sub
	Private Sub frmCMeter_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Load
        Dim i As Short

        Try

            ' Parameters are restored first so the controls below show the saved values, not the
            ' defaults.
            OwnerTest.RestoreParameters()
            MeasItemBindingSource.DataSource = OwnerTest.MeasMask

            cmbPlotOpt.Items.Clear()
            ' Items are added in collection order, so a list index is also an index into
            ' colResultNames.
            For i = 0 To OwnerTest.colResultNames.Count - 1
                cmbPlotOpt.Items.Add(OwnerTest.colResultNames.Item(i).ResultID)
            Next i
            ' Setting SelectedIndex raises SelectedIndexChanged, which updates the Y-axis label
            ' and may replot.
            cmbPlotOpt.SelectedIndex = OwnerTest.PlotMode
            txtCycles.Text = OwnerTest.Cycles
            txtDelayBetweenCycles.Text = OwnerTest.DelayBetweenCycles
            txtResTimeout.Text = OwnerTest.ResTimeout

            ' The resistance limit and timeout controls appear only when MeasMask holds exactly
            ' five items.
            lblCapResTimeoutMs.Visible = (OwnerTest.MeasMask.Count = 5)
            txtMaxRes.Visible = lblCapResTimeoutMs.Visible
            txtResTimeout.Visible = lblCapResTimeoutMs.Visible
            lblCapTimeout.Visible = lblCapResTimeoutMs.Visible

            btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
        Catch exc As Exception
            ExceptionHandler("frmCMeter: Form_Load", exc, ErrModID)
        End Try

    End Sub

	Private Sub cmbPlotOpt_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbPlotOpt.SelectedIndexChanged

		' The list can raise this event before RunTimeInit has set OwnerTest.
		If OwnerTest Is Nothing Then Exit Sub
		Try

			OwnerTest.PlotMode = cmbPlotOpt.SelectedIndex
            grfdata.PeString.YAxisLabel = OwnerTest.colResultNames.Item(OwnerTest.PlotMode).ResultID
            If OwnerTest.colResults.Count = 0 Then Exit Sub
            ' The plot index is passed one-based, so selection 0 is sent as 1.
            OwnerTest.RaiseNewDataAvailable(OwnerTest.colResults.Count, OwnerTest.PlotMode + 1, -1, 0)
		Catch exc As Exception
			ExceptionHandler("PlotOption", exc, ErrModID)
		End Try
	End Sub

	Private Sub txtDelayBetweenCycles_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtDelayBetweenCycles.Validating

		' Cancel is read and written back unchanged, so this handler never keeps focus in the box.
		Dim Cancel As Boolean = eventArgs.Cancel


		Dim NewDelay As Short
		' Non-numeric text or a value outside the Short range (for example 40000) restores the
		' stored delay.
		If Not Short.TryParse(txtDelayBetweenCycles.Text, NewDelay) Then
			txtDelayBetweenCycles.Text = OwnerTest.DelayBetweenCycles
		ElseIf OwnerTest.DelayBetweenCycles <> NewDelay Then
			OwnerTest.DelayBetweenCycles = NewDelay
			' The text is rewritten from the property, so it shows whatever value the test
			' actually kept.
			txtDelayBetweenCycles.Text = OwnerTest.DelayBetweenCycles
		End If

		eventArgs.Cancel = Cancel
	End Sub

	Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.Leave

		Dim NewCycles As Integer
		' Text that does not parse is replaced by the current value, so bad input is dropped
		' without a message.
		If Integer.TryParse(txtCycles.Text, NewCycles) Then OwnerTest.Cycles = NewCycles
		txtCycles.Text = OwnerTest.Cycles
	End Sub

    Private Sub txtMaxRes_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMaxRes.Leave

        Dim NewMaxRes As Single
        If Single.TryParse(txtMaxRes.Text, NewMaxRes) Then OwnerTest.MaxResistance = NewMaxRes
        txtMaxRes.Text = OwnerTest.MaxResistance
    End Sub

    Private Sub txtResTimeout_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtResTimeout.Leave

        Dim NewResTimeout As Single
        If Single.TryParse(txtResTimeout.Text, NewResTimeout) Then OwnerTest.ResTimeout = NewResTimeout
        txtResTimeout.Text = OwnerTest.ResTimeout
    End Sub

    Private Sub frmCMeter_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If OwnerTest Is Nothing = False Then
            ' Parameters are saved before the reference is cleared, because the save needs the
            ' test.
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub
    Public Overloads Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        OwnerTest = OwnerTestptr

        ' The statistics to hide are taken from the global options each time the form is bound.
        OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions

        Call InitDefaultTestForm(pnlParameters, Me)
        With grfdata
            .PeString.XAxisLabel = "Sample #"
            .PeString.YAxisLabel = "Capacitance (nF)"
            .PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.ThickLine

            .PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Log
            .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Log
            .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
            .PeGrid.Configure.AutoMinMaxPadding = 5
            .PeUserInterface.Cursor.PromptTracking = True
            .PeUserInterface.Cursor.PromptStyle = Gigasoft.ProEssentials.Enums.CursorPromptStyle.XYValues

            .PeData.SubsetByPoint = True
            ' With NullDataGaps on, X values of -1e9 and Y values equal to MaxResistance are drawn
            ' as gaps. The Y threshold is read only here, so later MaxResistance edits do not
            ' change it.
            .PeData.NullDataValueX = -1000000000.0
            .PeData.NullDataValue = OwnerTest.MaxResistance
            .PePlot.Option.NullDataGaps = True
            .PePlot.Option.CurveGranularity = Gigasoft.ProEssentials.Enums.CurveGranularity.Medium
            .PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None
            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName

            .PeLegend.SubsetsToLegend(0) = -1
            .PeData.AutoScaleData = False
            ' The graph starts with one subset of one point until results are plotted.
            .PeData.Points = 1
            .PeData.Subsets = 1
            .PePlot.PointSize = Gigasoft.ProEssentials.Enums.PointSize.Large

            .PeFunction.ReinitializeResetImage()
            .Invalidate()
        End With

        ' The statistics grid columns follow the StatsToHide value set above.
        Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
    End Sub

End Class
