''' <summary>
''' Provides the settings panel and result plot for a test object passed in through RunTimeInit.
''' RunTimeInit must run before the form loads, because Load and every handler use OwnerTest.
''' RunTimeInit keeps the test, then sets up the graph and the statistics grid. Load restores the
''' stored parameters into the controls. Edits write back to the test, and disposal stores the
''' parameters again. Changing the plot option updates PlotMode and asks the test to raise a
''' new-data event so the graph redraws.
''' </summary>
Friend Class ucHead
    Inherits Quasi97.ucGenericTestForm 'NOTE: ucHead is derivative from GenericTestForm by 8/15/13

    Public OwnerTest As clsCTestHd 'Assigned ByRef reference in RunTimeInit.

    Const ErrModID As String = "frmCMeterHd: "

    Public RowColChangeActive As Boolean

    Private Sub btnPreConditioning_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPreConditioning.Click
        OwnerTest.PreConditioning.ShowForm()
        ' The image is set from the test's state once ShowForm returns, so it reflects any stress
        ' items switched on or off there.
        btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
    End Sub

    Private Sub frmCMeterHd_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The guard lets a form that never received a test dispose without error, and parameters
        ' are saved before the reference is dropped.
        If OwnerTest IsNot Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub

    Private Sub frmCMeterHd_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load

        Try
            ' Parameters are restored first so the controls below show the restored values.
            OwnerTest.RestoreParameters()
            Dim i As Integer

            cmbPlotOpt.Items.Clear()
            For i = 0 To OwnerTest.colResultNames.Count - 1
                cmbPlotOpt.Items.Add(OwnerTest.colResultNames.Item(i).ResultID)
            Next
            ' The combo items follow the order of colResultNames, so PlotMode works as an index
            ' into both. Setting SelectedIndex can fire SelectedIndexChanged, which writes
            ' PlotMode back.
            cmbPlotOpt.SelectedIndex = OwnerTest.PlotMode

            txtCycles.Text = OwnerTest.Cycles
            txtDelayBetweenCycles.Text = OwnerTest.DelayBetweenCycles
            txtResTimeout.Text = OwnerTest.ResTimeout

            ' The other three controls copy this label's visibility, so this one assignment hides
            ' all four.
            lblCapResTimeoutMs.Visible = False
            txtMaxRes.Visible = lblCapResTimeoutMs.Visible
            txtResTimeout.Visible = lblCapResTimeoutMs.Visible
            lblCapTimeout.Visible = lblCapResTimeoutMs.Visible

            btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
        Catch ex As Exception
            ExceptionHandler(ErrModID & "Form_Load", ex, ErrModID)
        End Try

    End Sub

    Private Sub cmbPlotOpt_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbPlotOpt.SelectedIndexChanged

        'Ignore Click Event if it was not caused by User Interaction.
        If OwnerTest Is Nothing Then Exit Sub

        Try
            OwnerTest.PlotMode = cmbPlotOpt.SelectedIndex
            ' The same index picks the result name that labels the Y axis.
            grfdata.PeString.YAxisLabel = OwnerTest.colResultNames(OwnerTest.PlotMode).ResultID

            If OwnerTest.colResults.Count = 0 Then Exit Sub
            ' PlotMode is the zero-based combo index, and the call gets it plus one, so index 2 is
            ' passed as 3.
            OwnerTest.RaiseNewDataAvailable(OwnerTest.colResults.Count, OwnerTest.PlotMode + 1, -1, 0)

        Catch ex As Exception
            ExceptionHandler("PlotOption", ex, ErrModID)
        End Try
    End Sub

    Private Sub txtDelayBetweenCycles_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtDelayBetweenCycles.Validating
        ' Cancel is written back unchanged, so this validation never keeps focus in the box.
        Dim Cancel As Boolean = eventArgs.Cancel
        ' Empty or non-numeric text, or a value outside -32768 to 32767, is replaced by the
        ' stored value.
        Dim NewDelay As Short
        If Not Short.TryParse(txtDelayBetweenCycles.Text, NewDelay) Then
            txtDelayBetweenCycles.Text = OwnerTest.DelayBetweenCycles
        ElseIf OwnerTest.DelayBetweenCycles <> NewDelay Then
            OwnerTest.DelayBetweenCycles = NewDelay
            ' The text is reloaded from the property so the box shows exactly what was stored.
            txtDelayBetweenCycles.Text = OwnerTest.DelayBetweenCycles
        End If
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.Leave
        Dim NewCycles As Integer
        ' Text that does not parse leaves Cycles as it was, and the next line puts the old value
        ' back in the box.
        If Integer.TryParse(txtCycles.Text, NewCycles) Then OwnerTest.Cycles = NewCycles
        txtCycles.Text = OwnerTest.Cycles
    End Sub

    Private Sub txtMaxRes_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMaxRes.Leave
        OwnerTest.MaxResistance = Single.Parse(txtMaxRes.Text)
        txtMaxRes.Text = OwnerTest.MaxResistance
    End Sub

    Private Sub txtResTimeout_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtResTimeout.Leave
        OwnerTest.ResTimeout = Single.Parse(txtResTimeout.Text)
        txtResTimeout.Text = OwnerTest.ResTimeout
    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)

        ' The base class is initialised before the key and OwnerTest are set.
        MyBase.RunTimeInit(OwnerTestptr)
        MyBase.OwnerTestKey = OwnerTestptr.Key
        OwnerTest = OwnerTestptr
        ' StatsToHide must be set before RefreshStatColumns uses it at the end.
        OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions
        InitDefaultTestForm(pnlParameters, Me)

        With grfdata
            .PeString.XAxisLabel = "Sample #"
            .PeString.YAxisLabel = "Capacitance (nF)"
            .PePlot.Method = CType(8, Gigasoft.ProEssentials.Enums.SGraphPlottingMethod)
            .PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
            .PeGrid.Configure.AutoMinMaxPadding = 5
            .PeUserInterface.Cursor.PromptTracking = True
            .PeUserInterface.Cursor.PromptStyle = Gigasoft.ProEssentials.Enums.CursorPromptStyle.XYValues
            .PeData.SubsetByPoint = True
            .PeData.NullDataValueX = -1000000000.0#
            ' Points equal to MaxResistance count as null, and NullDataGaps draws them as gaps.
            ' The value is read only here, so a later MaxResistance edit does not change it.
            .PeData.NullDataValue = OwnerTest.MaxResistance
            .PePlot.Option.NullDataGaps = True
            .PePlot.Option.CurveGranularity = 1 'set this to show the gaps.
            .PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None
            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
            .PeLegend.SubsetsToLegend(0) = -1
            .PePlot.PointSize = Gigasoft.ProEssentials.Enums.PointSize.Medium
            .PeData.AutoScaleData = False
            ' One point and one subset serve as a placeholder until results arrive.
            .PeData.Points = 1
            .PeData.Subsets = 1
            ' This applies the settings above to the graph.
            .PeFunction.ReinitializeResetImage()
        End With
        Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)

    End Sub
End Class
