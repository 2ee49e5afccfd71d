' Edits the settings of a clsACSpectrum test and shows its spectrum chart. RunTimeInit must run
' before the form loads, because it sets OwnerTest, which every handler uses, and it configures
' the chart and the parameter panel. Load fills the lists, restores the stored parameters and
' copies them into the controls. After that, combo and check changes write straight to OwnerTest,
' and text boxes commit only when focus leaves them. When the control is disposed, the parameters
' are stored and the test reference is dropped.
Imports Gigasoft.ProEssentials.Enums
Partial Public Class ucACSpect

    Inherits Quasi97.ucGenericTestForm
    ''' <summary>
    ''' Module tag passed to ExceptionHandler so that errors from the Load handler are attributed to
    ''' this form.
    ''' </summary>
    Const ErrModID As String = "ucACSpectrum"

    ''' <summary>
    ''' Set by RunTimeInit and cleared on dispose, so handlers that run before the one or after the
    ''' other would hit a null reference.
    ''' </summary>
    Public OwnerTest As clsACSpectrum

    Private Sub cmbFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFilter.SelectedIndexChanged
        ' Stores the raw list index, so the item order from InitFilterCMB must match the values
        ' the test expects; the same holds for RBW, Scale and Unit below.
        OwnerTest.Filter = cmbFilter.SelectedIndex
    End Sub

    Private Sub btnPreConditioning_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPreConditioning.Click
        OwnerTest.PreConditioning.ShowForm()
        ' The icon is recomputed after ShowForm returns, so it reflects whether any stress item is
        ' enabled at that point.
        btnPreConditioning.Image = CType(IIf(OwnerTest.PreConditioning.HasEnabledStressItems(), My.Resources.checked, My.Resources.unchecked), System.Drawing.Image)
    End Sub
    Private Sub btnStress_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        btnStress.Image = CType(IIf(OwnerTest.Stress.HasEnabledStressItems(), My.Resources.checked, My.Resources.unchecked), System.Drawing.Image)
    End Sub
    Private Sub chkTrimData_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTrimData.CheckedChanged
        OwnerTest.TrimData = chkTrimData.Checked
    End Sub
    Private Sub chkWrite_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWrite.CheckedChanged
        OwnerTest.WriteEna = chkWrite.Checked
    End Sub
    Private Sub cmbRBW_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbRBW.SelectedIndexChanged
        OwnerTest.RBW = cmbRBW.SelectedIndex
    End Sub
    Private Sub cmbScale_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbScale.SelectedIndexChanged
        OwnerTest.Scaling = cmbScale.SelectedIndex
    End Sub
    Private Sub cmbUnit_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbUnit.SelectedIndexChanged
        OwnerTest.Unit = cmbUnit.SelectedIndex
    End Sub

    Public Sub myActivate()
        ' Runs through the Activate delegate that Load assigns, refreshing the gain label and
        ' caption whenever the form is activated.
        lblPreampGainVal.Text = Popcrn.PreampRdxRdyGain
        Text = OwnerTest.TestID & "." & OwnerTest.UserName
    End Sub

    Private Sub frmACSpectrum_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Dim indx As Integer

        Try
            cmbRBW.Items.Clear()
            For indx = 0 To OwnerTest.colRBWs.Count - 1
                cmbRBW.Items.Add(OwnerTest.colRBWs(indx))
            Next indx

            cmbScale.Items.Clear()
            ' Fills the list from index 0 through UBound, so GScales and GUnits must be zero-based
            ' for the indexes stored in the test to line up.
            For indx = 0 To UBound(GScales)
                cmbScale.Items.Add(GScales(indx))
            Next indx
            cmbUnit.Items.Clear()
            For indx = 0 To UBound(GUnits)
                cmbUnit.Items.Add(GUnits(indx))
            Next indx

            InitFilterCMB(cmbFilter)

            ' Parameters are restored only after the lists are filled, so the SelectedIndex
            ' assignments below have items to point at.
            OwnerTest.RestoreParameters()

            txtAvg.Text = OwnerTest.Avg
            txtWriteCurrent.Text = OwnerTest.WriteCurrent
            txtWriteFreq.Text = OwnerTest.WriteFreq
            txtField.Text = OwnerTest.Field

            chkWrite.Checked = OwnerTest.WriteEna
            chkTrimData.Checked = OwnerTest.TrimData

            ' Setting SelectedIndex fires the change handlers, which write the same value back to
            ' OwnerTest. An index beyond the list raises an exception that the Catch routes to
            ' ExceptionHandler, and the later steps, including the Activate assignment, are then
            ' skipped.
            cmbRBW.SelectedIndex = OwnerTest.RBW
            cmbScale.SelectedIndex = OwnerTest.Scaling
            cmbUnit.SelectedIndex = OwnerTest.Unit
            cmbFilter.SelectedIndex = OwnerTest.Filter

            lblPreampGainVal.Text = Popcrn.PreampRdxRdyGain
            btnPreConditioning.Image = CType(IIf(OwnerTest.PreConditioning.HasEnabledStressItems(), My.Resources.checked, My.Resources.unchecked), System.Drawing.Image)
            btnStress.Image = CType(IIf(OwnerTest.Stress.HasEnabledStressItems(), My.Resources.checked, My.Resources.unchecked), System.Drawing.Image)

            ' Assigned last, so activation refreshes happen only after a complete load.
            Activate = AddressOf myActivate

        Catch ex As Exception
            ExceptionHandler("frmACSpectrum:Load", ex, ErrModID)
        End Try

    End Sub

    Private Sub frmACSpectrum_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Disposed
        ' Dispose can run without a completed RunTimeInit, so the test is touched only when it was
        ' set.
        If OwnerTest Is Nothing = False Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub

    Private Sub txtAvg_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAvg.Leave
        Dim newAvg As Short
        ' The value is committed only if it parses as a Short and passes Avg_Validate. For
        ' example, "70000" overflows Short and "abc" does not parse, and in both cases Avg keeps
        ' its old value, which the next line writes back into the box.
        If Short.TryParse(txtAvg.Text, newAvg) AndAlso OwnerTest.Avg_Validate(newAvg) Then
            OwnerTest.Avg = newAvg
        End If
        txtAvg.Text = OwnerTest.Avg
    End Sub
    Private Sub txtField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtField.Leave
        Dim newField As Single
        If Single.TryParse(txtField.Text, newField) AndAlso OwnerTest.Field_Validate(newField) Then
            OwnerTest.Field = newField
        End If
        txtField.Text = OwnerTest.Field
    End Sub
    Private Sub txtWriteCurrent_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWriteCurrent.Leave
        Dim newCurrent As Single
        ' Unlike Avg and Field, the current and frequency get no range check here, only a
        ' successful parse.
        If Single.TryParse(txtWriteCurrent.Text, newCurrent) Then
            OwnerTest.WriteCurrent = newCurrent
        End If
        txtWriteCurrent.Text = OwnerTest.WriteCurrent
    End Sub
    Private Sub txtWriteFreq_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWriteFreq.Leave
        Dim newFreq As Single
        If Single.TryParse(txtWriteFreq.Text, newFreq) Then
            OwnerTest.WriteFreq = newFreq
        End If
        txtWriteFreq.Text = OwnerTest.WriteFreq
    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        ' The base initialisation and key come first, then the cast, which throws if the test
        ' passed in is not a clsACSpectrum.
        MyBase.RunTimeInit(OwnerTestptr)
        MyBase.OwnerTestKey = OwnerTestptr.Key
        OwnerTest = CType(OwnerTestptr, clsACSpectrum)
        ' StatsToHide is set here so that RefreshStatColumns at the end of this method hides the
        ' same statistics.
        OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions()
        InitDefaultTestForm(pnlParameters)
        With grfdata
            .PeString.YAxisLabel = "Amplitude"
            .PeString.XAxisLabel = "Frequency (MHz)"
            Dim lclColor As Color
            Dim lclWidth As Integer
            OwnerTest.GetSeriesColor(1, 1, lclColor, lclWidth)
            .PePlot.Method = CType(8, SGraphPlottingMethod)
            .PePlot.PointSize = PointSize.Micro
            .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
            .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
            .PeGrid.Configure.AutoMinMaxPadding = 5
            .PeConfigure.PrepareImages = True

            ' The chart starts with one subset of one point. Data arriving later must resize
            ' Points and Subsets.
            .PeData.SubsetByPoint = True
            .PeData.NullDataValueX = -9999
            .PeData.NullDataValue = 0
            .PeData.Points = 1
            .PeData.Subsets = 1
            .PeAnnotation.Show = True
            .PePlot.Option.CurveGranularity = CurveGranularity.Medium
            .PePlot.DataShadows = DataShadows.None
            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
            .PeLegend.SubsetsToLegend(0) = -1
            ' Applies all the property changes above before the control is redrawn.
            .PeFunction.ReinitializeResetImage()
            .Invalidate()
        End With

        Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
    End Sub

    Protected Shadows Sub InitDefaultTestForm(Optional ByRef paramMenu As Panel = Nothing)
        ' Without a panel, parameters are shown by binding the grid to colParameters, and no
        ' layout is changed.
        If paramMenu Is Nothing Then
            grdTestParam.DataSource = OwnerTest.colParameters
            Exit Sub
        End If
        With pnlParamResult.Panel1
            ' Empties Panel1 one control at a time and then moves paramMenu from the form into it.
            While .Controls.Count > 0
                .Controls.RemoveAt(0)
            End While
            Controls.Remove(paramMenu)
            .Controls.Add(paramMenu)
            pnlMain.Dock = DockStyle.Fill
            ' Both splitters are sized from the panel's minimum scroll size. With
            ' AutoScrollMinSize 300x200 and pnlMain 1000 wide, the result area starts 210 pixels
            ' down and the chart ends at 690 pixels.
            pnlParamResult.SplitterDistance = paramMenu.AutoScrollMinSize.Height + 10
            'Splitter distance between test parameters and results shall be set here to keep the parameters area consistent between tests
            pnlMain.SplitterDistance = pnlMain.Width - paramMenu.AutoScrollMinSize.Width - 10 'Reduce grfdata width
            paramMenu.Dock = DockStyle.Fill
            .AutoScroll = True
        End With
    End Sub

End Class
