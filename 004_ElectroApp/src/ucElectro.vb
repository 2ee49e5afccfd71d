' A Windows Forms control that edits the settings of an electromigration test and plots its
' results on a ProEssentials graph. RunTimeInit must run first: it stores the test reference,
' moves the parameter panel into the split layout and sets up a three-subset plot on two stacked
' axes. The Load handler restores the stored parameters into the text boxes, and each Leave
' handler writes a parsed value back to the test and redisplays it. AddSubset fixes the axis
' ranges when the first data point arrives, OnResultsCleared resets the plot, and disposal stores
' the parameters.
Option Strict Off
Option Explicit On
Imports Gigasoft.ProEssentials.Enums
Partial Public Class ucElectro
    Inherits Quasi97.ucGenericTestForm
    ''' <summary>
    ''' Passed to ExceptionHandler by the Load handler to tag errors from this control.
    ''' </summary>
    Const ErrModID As String = "ucElectro"
    ''' <summary>
    ''' Set by RunTimeInit and cleared on disposal; the Load handler does nothing while it is
    ''' Nothing.
    ''' </summary>
    Public OwnerTest As ElectromigrationTest

    ''' <summary>
    ''' Puts the graph back to the three-subset, one-point shape that RunTimeInit builds, so later
    ''' points start from the same layout. The chart is redrawn and the info and results panes
    ''' refreshed only when doRefreshMenu is True; otherwise only the data is reset.
    ''' </summary>
    Protected Overrides Sub OnResultsCleared(ByVal doRefreshMenu As Boolean)
        SubsetRsltCrossRef.Clear()
        With grfdata
            .PeData.Subsets = 3
            .PeData.Points = 1
            .PeData.X(0, -1) = 0
            .PeData.Y(0, -1) = 0
            If doRefreshMenu Then
                .PeFunction.ReinitializeResetImage()
                .Invalidate()
                grfDataRefreshed = False
                DisplayInfo()
                DisplayResults(Nothing)
            End If
        End With
    End Sub
    ''' <summary>
    ''' The base class adds the subset. Axis ranges are set only for DataPointNum 0; the default -1
    ''' and later points leave them as they are.
    ''' </summary>
    Public Overrides Sub AddSubset(ByVal ColResultsCount As Integer, ByVal colIDX As Integer, Optional ByVal DataPointNum As Integer = -1, Optional ByVal subsnum As Short = -1)
        MyBase.AddSubset(ColResultsCount, colIDX, DataPointNum, subsnum)
        If DataPointNum = 0 Then
            Dim gRow As DataRow
            With grfdata
                .PeGrid.Configure.ManualMinX = 0
                ' The factor 3600 turns the test duration into the seconds shown on the X axis,
                ' e.g. a duration of 2 gives 0 to 7200.
                .PeGrid.Configure.ManualMaxX = 3600 * OwnerTest.TestDuration
                ' Reads the first row of the first result column, so a result with no rows throws
                ' here. Column 3 scales the lower axis, and columns 1 and 2 scale the upper axis's
                ' left and right sides.
                gRow = OwnerTest.colResults(0).Data.Rows(0)
                .PeGrid.WorkingAxis = 1
                ' Val gives 0 for non-numeric text. The minimum is always 0 and the maximum 120%,
                ' e.g. 25 gives 0 to 30.
                .PeGrid.Configure.ManualMinY = Val(gRow.Item(3)) * 0
                .PeGrid.Configure.ManualMaxY = Val(gRow.Item(3)) * 1.2
                .PeGrid.WorkingAxis = 0
                ' Bands of plus or minus 10% around the first reading, e.g. a resistance of 50
                ' gives 45 to 55.
                .PeGrid.Configure.ManualMinY = Val(gRow.Item(1)) * 0.9
                .PeGrid.Configure.ManualMaxY = Val(gRow.Item(1)) * 1.1
                .PeGrid.Configure.ManualMinRY = Val(gRow.Item(2)) * 0.9
                .PeGrid.Configure.ManualMaxRY = Val(gRow.Item(2)) * 1.1
            End With
        End If
    End Sub

    ''' <summary>
    ''' Base init, key and reference come before the layout and graph setup, which read OwnerTest.
    ''' </summary>
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        OwnerTest = OwnerTestptr
        OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions
        Call InitDefaultTestForm(pnlParams)
        Dim i As Integer
        Dim clr As Color

        With grfdata
            .PeString.XAxisLabel = "Time (sec)"
            .PeString.MainTitle = "Electromigration Plot"
            Call OwnerTest.GetSeriesColor(1, 1, clr, i)
            .PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Line
            .PePlot.MethodII = SGraphPlottingMethodII.None

            .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None

            .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal

            .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
            .PeGrid.Configure.AutoMinMaxPadding = 5
            .PeUserInterface.Cursor.PromptTracking = True
            .PeUserInterface.Cursor.PromptStyle = CursorPromptStyle.XYValues
            .PeData.SubsetByPoint = True
            .PeData.NullDataValueX = -1
            .PeData.NullDataValue = 0
            .PePlot.Option.CurveGranularity = CurveGranularity.Medium
            .PePlot.DataShadows = DataShadows.None
            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
            .PeData.Subsets = 3
            .PeData.Points = 1
            .PeData.X(0, -1) = 0
            .PeData.Y(0, -1) = 0
            ' The upper axis holds the first two subsets (resistance and MR temp) and the lower
            ' axis the third (ambient temp). They take 70% and 30% of the height.
            .PeGrid.MultiAxesSubsets(0) = 2
            .PeGrid.MultiAxesSubsets(1) = 1
            .PeGrid.MultiAxesProportions(0) = 0.7
            .PeGrid.MultiAxesProportions(1) = 0.3

            .PeLegend.AnnotationText(0) = "Resistance"
            Call OwnerTest.GetSeriesColor(1, 1, clr, i)
            .PeLegend.AnnotationColor(0) = clr
            .PeLegend.AnnotationType(0) = 43
            .PeLegend.AnnotationText(1) = "MR Temp"
            Call OwnerTest.GetSeriesColor(1, 2, clr, i)
            .PeLegend.AnnotationColor(1) = clr
            .PeLegend.AnnotationType(1) = 38
            .PeLegend.AnnotationText(2) = "Amb. Temp"
            Call OwnerTest.GetSeriesColor(1, 3, clr, i)
            .PeLegend.AnnotationColor(2) = clr
            .PeLegend.AnnotationType(2) = 43
            .PeAnnotation.Show = True
            .PeData.UsingXDataii = False

            ' MinMax manual scaling makes the ManualMin/Max values written in AddSubset take
            ' effect.
            .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.MinMax
            .PeGrid.WorkingAxis = 0
            .PeString.YAxisLabel = "Resistance (Ohm)"
            .PeString.RYAxisLabel = "MR Temp (Deg)"
            .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.MinMax
            .PeGrid.Configure.ManualScaleControlRY = ManualScaleControl.MinMax
            ' On the upper axis, the last subset (MR temp) is plotted against the right Y axis,
            ' which matches the RY label above.
            .PePlot.RYAxisComparisonSubsets = 1

            ' WorkingAxis selects the axis that the following properties apply to; 1 is the lower,
            ' ambient temperature axis.
            .PeGrid.WorkingAxis = 1
            .PeString.YAxisLabel = "Amb. Temp (Deg)"
            .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.MinMax

            .PeLegend.SubsetsToLegend(0) = -1

            .PeFunction.ReinitializeResetImage()
            .Invalidate()
        End With
        ' Uses the StatsToHide list set from the options at the start of this method.
        Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
    End Sub

    ''' <summary>
    ''' With a panel, Panel1 is emptied and the panel is moved there from the form. The splitters
    ''' are sized from the panel's AutoScrollMinSize plus a 10 px margin, e.g. a 400x300 minimum
    ''' gives a Panel1 height of 310 and leaves 410 px on the right of pnlMain. Without a panel, the
    ''' grid is bound to the test's parameter collection instead.
    ''' </summary>
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As System.Windows.Forms.Panel = Nothing)
        If Not paramMenu Is Nothing Then
            With pnlParamResult.Panel1
                Do While .Controls.Count > 0
                    .Controls.RemoveAt(0)
                Loop
                Me.Controls.Remove(paramMenu)
                .Controls.Add(paramMenu)
                pnlMain.Dock = DockStyle.Fill
                pnlParamResult.SplitterDistance = paramMenu.AutoScrollMinSize.Height + 10
                pnlMain.SplitterDistance = pnlMain.Width - paramMenu.AutoScrollMinSize.Width - 10
                paramMenu.Dock = DockStyle.Fill
                .AutoScroll = True
            End With
        Else
            grdTestParam.DataSource = OwnerTest.colParameters
        End If
    End Sub

    ''' <summary>
    ''' Also assigned to Activate in the Load handler, so the form and chart titles follow the
    ''' test's ID and user name.
    ''' </summary>
    Private Sub MyActivate()
        Me.Text = OwnerTest.TestID & "." & OwnerTest.UserName
        grfdata.PeString.MainTitle = Me.Text
    End Sub

    ''' <summary>
    ''' Stores the parameters while the reference still exists, then drops it. The guard skips a
    ''' second run.
    ''' </summary>
    Private Sub frmElectro_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not OwnerTest Is Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Parameters are restored before the boxes are filled, so they show the stored values. An
    ''' exception stops filling the remaining boxes and goes to ExceptionHandler.
    ''' </summary>
    Private Sub frmElectro_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If OwnerTest Is Nothing Then Exit Sub
        Try
            OwnerTest.RestoreParameters()
            Me.txtAvg.Text = OwnerTest.Average
            Me.txtBias.Text = OwnerTest.BiasCurrent
            Me.txtTestDuration.Text = OwnerTest.TestDuration
            Me.txtMaxRes.Text = OwnerTest.MaxResistance
            Me.txtMinRes.Text = OwnerTest.MinResistance
            Me.txtDeltaRes.Text = OwnerTest.DeltaResistance
            Me.txtDeltaResInt.Text = OwnerTest.DeltaResistanceInterval
            Me.txtMaxResChange.Text = OwnerTest.MaxResistanceChange
            Me.Activate = AddressOf MyActivate
            MyActivate()
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub
    Private Sub txtAvg_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAvg.Leave
        ' Empty, non-numeric, or out-of-range text (outside -32768 to 32767) is rejected and the
        ' current value is shown again. The value is written only when it differs.
        Dim newAvg As Short
        If Not Short.TryParse(txtAvg.Text, newAvg) Then
            txtAvg.Text = OwnerTest.Average
        ElseIf OwnerTest.Average <> newAvg Then
            OwnerTest.Average = newAvg
            txtAvg.Text = OwnerTest.Average
        End If
    End Sub
    Private Sub txtBias_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBias.Leave
        ' Single.TryParse uses the current culture's decimal separator. Writing the property back
        ' shows the value as the test holds it.
        Dim newValue As Single
        If Single.TryParse(txtBias.Text, newValue) Then OwnerTest.BiasCurrent = newValue
        txtBias.Text = OwnerTest.BiasCurrent
    End Sub
    ''' <summary>
    ''' The same pattern as the bias box: unparseable text leaves the test value unchanged, and the
    ''' box is reset to it.
    ''' </summary>
    Private Sub txtDeltaRes_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDeltaRes.Leave
        Dim newValue As Single
        If Single.TryParse(txtDeltaRes.Text, newValue) Then OwnerTest.DeltaResistance = newValue
        txtDeltaRes.Text = OwnerTest.DeltaResistance
    End Sub
    ''' <summary>
    ''' Follows the same parse, write and redisplay pattern for the interval value.
    ''' </summary>
    Private Sub txtDeltaResInt_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDeltaResInt.Leave
        Dim newValue As Single
        If Single.TryParse(txtDeltaResInt.Text, newValue) Then OwnerTest.DeltaResistanceInterval = newValue
        txtDeltaResInt.Text = OwnerTest.DeltaResistanceInterval
    End Sub
    ''' <summary>
    ''' Follows the same pattern for the maximum resistance.
    ''' </summary>
    Private Sub txtMaxRes_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMaxRes.Leave
        Dim newValue As Single
        If Single.TryParse(txtMaxRes.Text, newValue) Then OwnerTest.MaxResistance = newValue
        txtMaxRes.Text = OwnerTest.MaxResistance
    End Sub
    ''' <summary>
    ''' Follows the same pattern for the maximum resistance change.
    ''' </summary>
    Private Sub txtMaxResChange_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMaxResChange.Leave
        Dim newValue As Single
        If Single.TryParse(txtMaxResChange.Text, newValue) Then OwnerTest.MaxResistanceChange = newValue
        txtMaxResChange.Text = OwnerTest.MaxResistanceChange
    End Sub

    ''' <summary>
    ''' Follows the same pattern for the minimum resistance.
    ''' </summary>
    Private Sub txtMinRes_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMinRes.Leave
        Dim newValue As Single
        If Single.TryParse(txtMinRes.Text, newValue) Then OwnerTest.MinResistance = newValue
        txtMinRes.Text = OwnerTest.MinResistance
    End Sub
    ''' <summary>
    ''' A new duration changes the X range only when AddSubset next receives a first data point.
    ''' </summary>
    Private Sub txtTestDuration_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTestDuration.Leave
        Dim newValue As Single
        If Single.TryParse(txtTestDuration.Text, newValue) Then OwnerTest.TestDuration = newValue
        txtTestDuration.Text = OwnerTest.TestDuration
    End Sub

End Class
