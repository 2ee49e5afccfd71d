Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums
Imports Quasi97
Imports Quasi97.clsQSTTestNET
Imports Quasi97.Enums

Partial Public Class ucAsymmet
	Inherits ucGenericTestForm

    Private Const ErrModID As String = "ucAsymmet"
    Public OwnerTest As clsAsymmetryTest


    ' general init routine for all defined test forms
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        ' Keep generic init in base method
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key

        ' necessary to avoid cross casting on each reference
        OwnerTest = OwnerTestptr

        'Tell the test which stats fields need to be excluded
        ' for the export of aggregate data
        OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions()

        ' Init from test file or defaults
        Call InitDefaultTestForm(Me, OwnerTest, pnlParams)
        Dim c As Color
        Dim i As Int32
        ' init the control for operation

        With grfdata
            ' -1 hides the per-subset legend; the four annotations below serve as the legend
            ' instead.
            .PeLegend.SubsetsToLegend(0) = -1
            .PeString.YAxisLabel() = "Amplitude (uV)"
            .PeString.XAxisLabel() = "Bias"
            'Add Legend Annotations
            OwnerTest.GetSeriesColor(1, 1, c, i)
            .PeLegend.AnnotationText(0) = "Pos" ' text for annotation
            .PeLegend.AnnotationColor(0) = c     ' color for these annotations
            .PeLegend.AnnotationType(0) = LegendAnnotationType.LineAndText
            OwnerTest.GetSeriesColor(1, 2, c, i)
            .PeLegend.AnnotationText(1) = "Neg"                 ' text for annotation
            .PeLegend.AnnotationColor(1) = c                     ' color for these annotations
            .PeLegend.AnnotationType(1) = LegendAnnotationType.LineAndText
            OwnerTest.GetSeriesColor(1, 3, c, i)
            .PeLegend.AnnotationText(2) = "Pk-Pk"              ' text for annotation
            .PeLegend.AnnotationColor(2) = c ' color for these annotations
            .PeLegend.AnnotationType(2) = LegendAnnotationType.LineAndText
            OwnerTest.GetSeriesColor(1, 4, c, i)
            .PeLegend.AnnotationText(3) = "Asym"                ' text for annotation
            .PeLegend.AnnotationColor(3) = c ' color for these annotations
            .PeLegend.AnnotationType(3) = LegendAnnotationType.LineAndText

            .PeAnnotation.Graph.Show = True      ' show graph annotations
            .PeAnnotation.Show = True            ' show this annotation

            ' The last subset, the asymmetry series, is scaled on the right axis in percent, while
            ' the other subsets use the left axis in uV.
            .PePlot.RYAxisComparisonSubsets = 1
            .PeString.RYAxisLabel() = "Asymmetry (%)"
            .PePlot.Method = SGraphPlottingMethod.PointsOnly
            .PePlot.PointSize = PointSize.Micro

            .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None

            .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
            .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal


            .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
            .PeLegend.Location = LegendLocation.Top ' show legend on top
            .PeAnnotation.Show = True            ' show this annotation
            .PeAnnotation.Graph.Show = True      ' show graph annotations

            .PeGrid.Configure.ManualMaxY = 0.1
            .PeGrid.Configure.ManualMinY = -0.1


            .PeUserInterface.Cursor.PromptTracking = True
            .PeUserInterface.Cursor.PromptStyle = CursorPromptStyle.XYValues

            .PeGrid.Configure.AutoMinMaxPadding = 5
            .PeConfigure.PrepareImages = True
            .PeData.SubsetByPoint = True

            ' The chart treats points whose X is -9999 or whose Y is 0 as missing, so a reading of
            ' exactly 0 is not drawn.
            .PeData.NullDataValueX = -9999
            .PeData.NullDataValue = 0

            .PePlot.Option.CurveGranularity = CurveGranularity.Medium
            .PePlot.DataShadows = DataShadows.None

            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName

            ' turn off the identifiers
            .PeLegend.SubsetsToLegend(0) = -1
            ' The chart property changes above take effect only once the image is rebuilt here.
            .PeFunction.ReinitializeResetImage()
            .Invalidate()
        End With

        'Refresh the stats columns
        RefreshStatColumns(grdStats, OwnerTest.StatsToHide)


    End Sub

    ' activate this test (called from property Activate)
    Private Sub myActivate()

        'Set form caption to TestID followed by UserName
        Text = OwnerTest.TestID & "." & OwnerTest.UserName
    End Sub

    ' user closed window ?
    Private Sub ucAsymmet_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        '- Store the parameters for the next time

        If OwnerTest IsNot Nothing Then
            OwnerTest.StoreParameters()
            ' Cleared so a second Disposed call does not store the parameters again.
            OwnerTest = Nothing
        End If
    End Sub

    Private Sub frmAsymmet_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try

            '- Show status of current test
            OwnerTest.RestoreParameters()
            txtAvg.Text = OwnerTest.Average
            txtCycles.Text = OwnerTest.Cycles
            txtFrom.Text = OwnerTest.SweepFrom
            txtTo.Text = OwnerTest.SweepTo
            txtInc.Text = OwnerTest.SweepInc
            txtField.Text = OwnerTest.Field
            '
            '- Things that work best after most of the form settles
            Activate = AddressOf myActivate
            myActivate()
        Catch ex As System.Exception
            ' Load errors are reported here and do not propagate out of the form.
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub
    Private Sub txtAvg_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAvg.Leave
        Dim value As Short
        ' A failed parse, including text outside the Short range such as 40000, leaves Average
        ' unchanged; the next line then rewrites the box from the test, so bad input reverts to
        ' the stored value.
        If Short.TryParse(txtAvg.Text, value) Then OwnerTest.Average = value
        txtAvg.Text = OwnerTest.Average
    End Sub
    Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.Leave
        Dim value As Short
        If Short.TryParse(txtCycles.Text, value) Then OwnerTest.Cycles = value
        txtCycles.Text = OwnerTest.Cycles
    End Sub
    Private Sub txtField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtField.Leave
        Dim value As Single
        ' Same rule for the Single fields: text that does not parse is dropped and the box shows
        ' the test's current value.
        If Single.TryParse(txtField.Text, value) Then OwnerTest.Field = value
        txtField.Text = OwnerTest.Field
    End Sub
    Private Sub txtFrom_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFrom.Leave
        Dim value As Single
        If Single.TryParse(txtFrom.Text, value) Then OwnerTest.SweepFrom = value
        txtFrom.Text = OwnerTest.SweepFrom
    End Sub
    Private Sub txtInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtInc.Leave
        Dim value As Single
        If Single.TryParse(txtInc.Text, value) Then OwnerTest.SweepInc = value
        txtInc.Text = OwnerTest.SweepInc
    End Sub
    Private Sub txtTo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTo.Leave
        Dim value As Single
        If Single.TryParse(txtTo.Text, value) Then OwnerTest.SweepTo = value
        txtTo.Text = OwnerTest.SweepTo
    End Sub

End Class
