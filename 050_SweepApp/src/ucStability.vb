' Binds a stability-test form to its owner test object, which holds the test parameters.
' RunTimeInit takes the owner and sets up a three-axis chart of five subsets, with legend
' annotations coloured from the owner's series colours. Load restores the stored parameters into
' the text boxes. Each box's Leave handler writes a parsed value back and redisplays it.
' OnResultsCleared resets the chart to a single point, and disposal stores the parameters. Load
' reads OwnerTest, so it expects RunTimeInit to have set it first; otherwise the exception goes to
' ExceptionHandler.
Option Strict Off
Option Explicit On
Partial Public Class ucStability
    Inherits Quasi97.ucGenericTestForm


    ''' <summary>
    ''' Prefix passed to ExceptionHandler so errors raised here are tagged with this form's name.
    ''' </summary>
    Private ErrModID As String = "ucStability: "
    Public OwnerTest As StabilityTest


    Protected Overrides Sub OnResultsCleared(ByVal doRefreshMenu As Boolean)

        ' Clears the subset cross-reference and the points-changed flag together with the chart,
        ' so result bookkeeping and plot start empty together.
        SubsetRsltCrossRef.Clear()
        NumberOfPointsChanged = False

        With grfdata

            '---- Set the New Number Of Subsets
            .PeData.Subsets = 5               'resistance,amp,asym, pk-pk, avg (for stat box)
            '---- Set the New Maximum Number Of Points
            .PeData.Points = 1

            '---- Set Values To Null Or Initial
            .PeData.X(0, -1) = 0
            ' Leaves one point whose Y is 0, the same value RunTimeInit sets as NullDataValue.
            .PeData.Y(0, -1) = 0

            '---- Set the New Grid Order
            .PeGrid.MultiAxesSubsets(0) = 1
            ' Axis 0 holds one subset, axis 1 the next three and axis 2 the last one; 1 + 3 + 1
            ' must equal the 5 subsets set above.
            .PeGrid.MultiAxesSubsets(1) = 3
            .PeGrid.MultiAxesSubsets(2) = 1

            '--- Set Default axes names
            .PeGrid.WorkingAxis = 0
            .PeString.YAxisLabel = "Resistance (Ohm)"
            ' WorkingAxis selects which axis the following YAxisLabel write applies to, so each
            ' label must directly follow its axis selection.
            .PeGrid.WorkingAxis = 1
            .PeString.YAxisLabel = "Amp (uV)"
            .PeGrid.WorkingAxis = 2
            .PeString.YAxisLabel = "Asym (%)"

            .PeFunction.ReinitializeResetImage()
            .PeGrid.WorkingAxis = 0 'set original working axis
            .Invalidate()

            ' Only when asked does the form also redraw and call DisplayInfo and DisplayResults;
            ' grfDataRefreshed is reset to False on this path.
            If doRefreshMenu Then
                grfdata.PeFunction.ReinitializeResetImage()
                grfdata.Invalidate()
                grfDataRefreshed = False

                Me.DisplayInfo()
                Me.DisplayResults()
            End If
        End With
    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)

        ' The base class is initialised first, then the key and a typed reference to the owner are
        ' kept here.
        MyBase.RunTimeInit(OwnerTestptr)
        MyBase.OwnerTestKey = OwnerTestptr.Key
        OwnerTest = OwnerTestptr
        ' StatsToHide is filled here because RefreshStatColumns reads it at the end of this
        ' method.
        OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions()

        Call InitDefaultTestForm(Me, OwnerTest, Me.pnlParams)

        With Me.grfdata
            .PeLegend.SubsetsToLegend(0) = -1

            .PeData.Subsets = 5
            .PeGrid.MultiAxesSubsets(0) = 1
            .PeGrid.MultiAxesSubsets(1) = 3
            .PeGrid.MultiAxesSubsets(2) = 1

            Dim asymColor As Drawing.Color
            Dim colorcount As Integer
            ' GetSeriesColor writes the colour into asymColor, which is reused for each of the
            ' three annotations; colorcount is not read afterwards.
            OwnerTest.GetSeriesColor(1, 2, asymColor, colorcount)
            .PeLegend.AnnotationText(0) = "Pk-Pk"
            .PeLegend.AnnotationColor(0) = asymColor
            .PeLegend.AnnotationType(0) = 88
            OwnerTest.GetSeriesColor(1, 3, asymColor, colorcount)
            .PeLegend.AnnotationText(1) = "Pos"
            .PeLegend.AnnotationColor(1) = asymColor
            .PeLegend.AnnotationType(1) = 88
            OwnerTest.GetSeriesColor(1, 4, asymColor, colorcount)
            .PeLegend.AnnotationText(2) = "Neg"
            .PeLegend.AnnotationColor(2) = asymColor
            .PeLegend.AnnotationType(2) = 88
            .PeAnnotation.Graph.Show = True
            .PeAnnotation.Show = True

            .PePlot.Method = CType(8, Gigasoft.ProEssentials.Enums.SGraphPlottingMethod)
            .PePlot.PointSize = CType(3, Gigasoft.ProEssentials.Enums.PointSize)
            .PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.XAxisScaleControl = CType(1, Gigasoft.ProEssentials.Enums.ScaleControl)
            .PeGrid.Configure.YAxisScaleControl = CType(1, Gigasoft.ProEssentials.Enums.ScaleControl)
            .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
            .PeLegend.Location = CType(0, Gigasoft.ProEssentials.Enums.LegendLocation)

            .PeAnnotation.Show = True
            .PeAnnotation.Graph.Show = True

            .PeUserInterface.Cursor.PromptTracking = True
            .PeUserInterface.Cursor.PromptStyle = CType(3, Gigasoft.ProEssentials.Enums.CursorPromptStyle)
            .PeGrid.Configure.AutoMinMaxPadding = 5
            .PeConfigure.PrepareImages = True 'ok since not adding to data immediatly after init
            .PeData.SubsetByPoint = True


            ' Y values of exactly 0 and X values of -9999 are treated by the chart as null data.
            .PeData.NullDataValueX = -9999     'Set The X Axis Null Values For The Data
            .PeData.NullDataValue = 0     'Set The NULL Values For The Data
            .PePlot.Option.CurveGranularity = CType(1, Gigasoft.ProEssentials.Enums.CurveGranularity)

            .PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None

            ' Same "TestID.UserName" text that MyActivate puts in the window caption.
            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName

            '--- Set Default axes names
            .PeGrid.WorkingAxis = 0
            .PeString.YAxisLabel = "Resistance (Ohm)"
            .PeGrid.WorkingAxis = 1
            .PeString.YAxisLabel = "Amp (uV)"
            .PeGrid.WorkingAxis = 2
            .PeString.YAxisLabel = "Asym (%)"

            .PeGrid.WorkingAxis = 0 'set original working axis

            .PeLegend.SubsetsToLegend(0) = -1

            .PeFunction.ReinitializeResetImage()
            .Invalidate()

            Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
        End With


    End Sub

    Private Sub btnStress_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        ' The icon is checked or unchecked depending on whether stress items are enabled at the
        ' moment ShowForm returns.
        btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems(), My.Resources.checked, My.Resources.unchecked)
    End Sub

    Public Sub MyActivate()

        Me.Text = OwnerTest.TestID & "." & OwnerTest.UserName

    End Sub

    Private Sub frmStable_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try

            ' Parameters are restored before any box is filled, so the boxes show stored values
            ' rather than defaults.
            OwnerTest.RestoreParameters()
            txtAvg.Text = CStr(CInt(OwnerTest.Average))
            txtBias.Text = CStr(OwnerTest.BiasCurrent)
            txtTestDuration.Text = CStr(CInt(OwnerTest.TestDuration))
            txtField.Text = CStr(OwnerTest.Field)
            btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems(), My.Resources.checked, My.Resources.unchecked)
            ' Hands MyActivate to the Activate delegate so the caption can be refreshed from
            ' outside this form.
            Me.Activate = New System.Windows.Forms.MethodInvoker(AddressOf MyActivate)
            MyActivate()


        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
            Exit Sub
        End Try

    End Sub

    Private Sub txtAvg_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAvg.Leave
        Dim avgValue As Short
        ' Text that fails to parse or doesn't fit a Short leaves Average unchanged, for example
        ' "40000" (above 32767) or "abc". The next line then rewrites the box from the property,
        ' which reverts the invalid entry.
        If Short.TryParse(txtAvg.Text, avgValue) Then OwnerTest.Average = avgValue
        txtAvg.Text = CStr(CInt(OwnerTest.Average))
    End Sub

    Private Sub txtBias_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBias.Leave
        Dim biasValue As Single
        ' Same parse-then-redisplay pattern with Single: invalid text keeps the old BiasCurrent
        ' and is replaced in the box.
        If Single.TryParse(txtBias.Text, biasValue) Then OwnerTest.BiasCurrent = biasValue
        txtBias.Text = CStr(OwnerTest.BiasCurrent)
    End Sub

    Private Sub txtField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtField.Leave
        Dim fieldValue As Single
        ' Invalid text keeps the old Field value, and the box is reset to it.
        If Single.TryParse(txtField.Text, fieldValue) Then OwnerTest.Field = fieldValue
        txtField.Text = CStr(OwnerTest.Field)
    End Sub

    Private Sub txtTestDuration_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTestDuration.Leave
        Dim durationValue As Short
        ' Duration uses a Short, so values outside -32768..32767 are rejected like non-numeric
        ' text and the previous value is shown again.
        If Short.TryParse(txtTestDuration.Text, durationValue) Then OwnerTest.TestDuration = durationValue
        txtTestDuration.Text = CStr(CInt(OwnerTest.TestDuration))
    End Sub

    Private Sub frmStable_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Parameters are stored once and the reference is then cleared; a second Disposed call
        ' finds Nothing and does nothing.
        If OwnerTest IsNot Nothing Then

            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub


    Private Sub txtBias_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBias.TextChanged

    End Sub
End Class
