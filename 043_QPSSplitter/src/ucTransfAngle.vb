' A user control that edits the settings of a field-angle transfer test and shows the test's
' chart. RunTimeInit binds the control to its owning test, moves the parameter panel into the
' splitter layout, and sets up the chart legend, axes and zooming. The Load handler then copies
' the test's stored values into the boxes and button images, but does nothing unless RunTimeInit
' has already set OwnerTest. Each Leave handler writes a box value into the test and reads it
' back, so the box shows what the test holds. On disposal the parameters are stored and the chart
' is detached from the test's chart options.
Option Strict Off
Option Explicit On

Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums

Friend Class ucTransfAngle
	
	Inherits Quasi97.ucGenericTestForm
	
	''' <summary>
	''' Prefix passed to ExceptionHandler so errors raised here are tagged with this control.
	''' </summary>
	Private Const ErrModID As String = "frmTransfAngle: "
	
	''' <summary>
	''' Typed reference to the test given to RunTimeInit; Load and every handler depend on it, and
	''' Disposed clears it.
	''' </summary>
	Public OwnerTest As clsTransfAngle
	
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        Dim Index As Integer
        Dim Color As System.Drawing.Color
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        ' CType throws InvalidCastException if the passed test is not a clsTransfAngle, before any
        ' chart setup runs.
        OwnerTest = CType(OwnerTestptr, clsTransfAngle)

        OwnerTestptr.StatsToHide = modMain.QST.OptionsParameters.ExportStatsFromOptions()

        InitDefaultTestForm(pnlParams)

        With grfdata
            'set title
            .PeString.XAxisLabel = "Field Angle (deg)"
            .PeString.SubTitle = ""
            .PeLegend.AnnotationText(0) = "Forward"
            ' Annotations 0 and 1 take their colours from the test's series 1 (Forward) and 2
            ' (Reverse).
            OwnerTest.GetSeriesColor(0, 1, Color, Index)
            .PeLegend.AnnotationColor(0) = Color
            .PeLegend.AnnotationType(0) = 0
            .PeLegend.AnnotationText(1) = "Reverse"
            OwnerTest.GetSeriesColor(0, 2, Color, Index)
            .PeLegend.AnnotationColor(1) = Color
            .PeLegend.AnnotationType(1) = 0
            .PeAnnotation.Show = True

            .PeLegend.SubsetsToLegend(0) = -1

            ' A single placeholder point at (0, 0) gives the chart data before any measurement;
            ' its X of 0 equals the NullDataValueX set below, and Y values of 1000000 are treated
            ' as missing.
            .PeData.Points = 1
            .PeData.SubsetByPoint = True
            .PeData.X(0, -1) = 0
            .PeData.Y(0, -1) = 0
            .PeData.NullDataValueX = CDbl(0)
            .PeData.NullDataValue = 1000000.0

            .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None 'Y scale is auto
            .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert

            ' Property changes are not drawn until the image is rebuilt and the control
            ' invalidated; the same pair of calls follows every later chart change in this
            ' control.
            .PeFunction.ReinitializeResetImage() 'overlay the above changes instantly.
            .Invalidate()
        End With

        'updates stats grid
        Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)

    End Sub

    ''' <summary>
    ''' With a panel, this moves the panel into the top of the parameter splitter and sizes both
    ''' splitters from its AutoScrollMinSize; for example, a minimum size of 300 by 200 on a main
    ''' panel 1000 wide gives a top height of 210 and a left distance of 690. Without a panel, the
    ''' parameter grid is bound to colParameters instead.
    ''' </summary>
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Panel = Nothing)
        Dim SBP As SplitterPanel

        'setup the default menu
        If paramMenu IsNot Nothing Then
            'While the parameters menu is dying to be loaded as user control, nothing serious will be gained from it.
            'Then you already have initialized the main stuff. Just call the grids here using the defined names in
            'the parameters menu
            SBP = Me.pnlParamResult.Panel1 'top panel on parameter splitter
            ' Always removes index 0 until the panel is empty, since removing by a rising index
            ' would skip controls.
            While SBP.Controls.Count > 0
                SBP.Controls.RemoveAt(0)
            End While

            ' The panel is detached from the form first so it has a single parent when added to
            ' the splitter.
            Me.Controls.Remove(paramMenu)

            'order is important
            SBP.Controls.Add(paramMenu) 'form added to container on left spliter panel
            Me.pnlMain.Dock = DockStyle.Fill
            Me.pnlParamResult.SplitterDistance = paramMenu.AutoScrollMinSize.Height + 10
            Me.pnlMain.SplitterDistance = Me.pnlMain.Width - paramMenu.AutoScrollMinSize.Width - 10
            ' Docking is set only after the splitter distances have been read from the panel's
            ' minimum size.
            paramMenu.Dock = DockStyle.Fill
            SBP.AutoScroll = True
            SBP = Nothing
        Else
            'set the grid for the test parameters
            Me.grdTestParam.DataSource = OwnerTest.colParameters
        End If
    End Sub

    ''' <summary>
    ''' After ShowForm returns, the button image shows checked when any preconditioning item is
    ''' enabled.
    ''' </summary>
    Private Sub btnPrecon_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPrecon.Click

        OwnerTest.PreConditioning.ShowForm()
        btnPrecon.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems(), My.Resources.Resources.checked, My.Resources.Resources.unchecked)
    End Sub

    ''' <summary>
    ''' The combo index is cast straight to eShowOpt, so the item order must match the enum order;
    ''' the Y-axis label follows the new unit.
    ''' </summary>
    Private Sub cmbShowOption_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbShowOption.SelectedIndexChanged
        OwnerTest.AmpUnits = CType(cmbShowOption.SelectedIndex, clsTransfAngle.eShowOpt)
        grfdata.PeString.YAxisLabel = OwnerTest.AmpUnitsStr(OwnerTest.AmpUnits)
        grfdata.PeFunction.ReinitializeResetImage() 'overlay the above changes instantly.
        grfdata.Invalidate()
    End Sub

    Private Sub cmdChartControl_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChartControl.Click
        Try
            ' The chart is handed to the options object before the scale menu opens; the button is
            ' checked when either the xon or yon flag is set.
            OwnerTest.TestChartOptions.grfData = grfdata
            OwnerTest.TestChartOptions.ShowChartScaleMenu()
            cmdChartControl.Image = IIf(OwnerTest.TestChartOptions.xon Or OwnerTest.TestChartOptions.yon, My.Resources.Resources.checked, My.Resources.Resources.unchecked)
        Catch ex As Exception
            Call ExceptionHandler("ChartControl", ex, ErrModID)
        End Try
    End Sub

    Private Sub btnStress_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click

        OwnerTest.Stress.ShowForm()
        btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems(), My.Resources.Resources.checked, My.Resources.Resources.unchecked)
    End Sub

    ''' <summary>
    ''' Reading the value back shows whatever the test kept after the assignment.
    ''' </summary>
    Private Sub chkCurvePerCycle_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCurvePerCycle.Leave
        OwnerTest.CurvePerCycle = chkCurvePerCycle.Checked
        chkCurvePerCycle.Checked = OwnerTest.CurvePerCycle
    End Sub

    ''' <summary>
    ''' Sets the chart title to TestID.UserName; Load also stores it as the Activate delegate.
    ''' </summary>
    Private Sub MyActivate()
        If OwnerTest Is Nothing Then Exit Sub
        grfdata.PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
    End Sub

    ''' <summary>
    ''' Parameters are stored before the reference is dropped, and grfData is cleared so the options
    ''' object no longer holds this control's chart.
    ''' </summary>
    Private Sub ucTransfAngle_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not OwnerTest Is Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest.TestChartOptions.grfData = Nothing
            OwnerTest = Nothing
        End If
    End Sub

    Private Sub frmTransfAngle_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        If OwnerTest Is Nothing Then
        Else
            Try

                OwnerTest.RestoreParameters()
                txtCycles.Text = CStr(OwnerTest.Cycles)
                txtAvg.Text = CStr(OwnerTest.Average)
                txtField.Text = CStr(OwnerTest.FieldMagnitude)
                txtFrom.Text = CStr(OwnerTest.SweepFrom)
                txtTo.Text = CStr(OwnerTest.SweepTo)
                txtInc.Text = CStr(OwnerTest.SweepInc)
                chkCurvePerCycle.Checked = OwnerTest.CurvePerCycle
                txtMeasureFrom.Text = CStr(OwnerTest.MeasureFrom)
                txtMeasureTo.Text = CStr(OwnerTest.MeasureTo)
                ' Setting SelectedIndex to a different value raises SelectedIndexChanged, which
                ' writes AmpUnits back and sets the Y label; the explicit label update below
                ' covers the case where the index does not change.
                cmbShowOption.SelectedIndex = CShort(OwnerTest.AmpUnits)

                cmdChartControl.Image = IIf(OwnerTest.TestChartOptions.xon Or OwnerTest.TestChartOptions.yon, My.Resources.Resources.checked, My.Resources.Resources.unchecked)
                btnPrecon.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems(), My.Resources.Resources.checked, My.Resources.Resources.unchecked)
                btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems(), My.Resources.Resources.checked, My.Resources.Resources.unchecked)

                grfdata.PeString.YAxisLabel = OwnerTest.AmpUnitsStr(OwnerTest.AmpUnits)
                grfdata.PeFunction.ReinitializeResetImage() 'overlay the above changes instantly.
                grfdata.Invalidate()

                ' The chart is attached before ScaleChart so the stored scale settings apply to
                ' this control's chart.
                OwnerTest.TestChartOptions.grfData = grfdata
                OwnerTest.TestChartOptions.ScaleChart()

                'activate de form
                Activate = New MethodInvoker(AddressOf MyActivate)
                MyActivate()

            Catch ex As Exception
                Call ExceptionHandler("frmTransfAngle: Load", ex, ErrModID)
            End Try
        End If

    End Sub
	
	
	Private Sub txtAvg_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAvg.Leave
		' Val reads only the leading number, so "abc" gives 0; CShort rounds half to even, so 12.7
		' gives 13 and 12.5 gives 12.
		OwnerTest.Average = CShort(Val(txtAvg.Text))
		txtAvg.Text = CStr(OwnerTest.Average)
	End Sub
	
	
	Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.Leave
		' Same write-then-read-back pattern; CInt rounds the Val result to the nearest whole
		' number.
		OwnerTest.Cycles = CInt(Val(txtCycles.Text))
		txtCycles.Text = CStr(OwnerTest.Cycles)
	End Sub
	
	
	Private Sub txtField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtField.Leave
		OwnerTest.FieldMagnitude = CSng(Val(txtField.Text))
		txtField.Text = CStr(OwnerTest.FieldMagnitude)
	End Sub
	
	Private Sub txtFrom_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFrom.Leave
		OwnerTest.SweepFrom = CSng(Val(txtFrom.Text))
		txtFrom.Text = CStr(OwnerTest.SweepFrom)
		' txtTo is re-read as well, so it shows the test's current SweepTo after SweepFrom is set.
		txtTo.Text = CStr(OwnerTest.SweepTo)
	End Sub
	
	Private Sub txtInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtInc.Leave
		OwnerTest.SweepInc = CSng(Val(txtInc.Text))
		txtInc.Text = CStr(OwnerTest.SweepInc)
		' Self-assignment re-applies SweepFrom and SweepTo with the new increment in effect, and
		' both boxes then show what the test holds.
		OwnerTest.SweepFrom = OwnerTest.SweepFrom
		txtFrom.Text = CStr(OwnerTest.SweepFrom)
		OwnerTest.SweepTo = OwnerTest.SweepTo
		txtTo.Text = CStr(OwnerTest.SweepTo)
	End Sub
	
	Private Sub txtMeasureFrom_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMeasureFrom.Leave
		' Each remaining Leave handler converts with CSng(Val(...)), so non-numeric text becomes 0
		' before it reaches the test.
		OwnerTest.MeasureFrom = CSng(Val(txtMeasureFrom.Text))
		txtMeasureFrom.Text = CStr(OwnerTest.MeasureFrom)
	End Sub
	
	Private Sub txtMeasureTo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMeasureTo.Leave
		OwnerTest.MeasureTo = CSng(Val(txtMeasureTo.Text))
		txtMeasureTo.Text = CStr(OwnerTest.MeasureTo)
	End Sub
	
	Private Sub txtTo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTo.Leave
		OwnerTest.SweepTo = CSng(Val(txtTo.Text))
		txtTo.Text = CStr(OwnerTest.SweepTo)
	End Sub
End Class
