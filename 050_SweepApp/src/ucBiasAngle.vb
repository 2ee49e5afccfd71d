' User control that edits and plots a bias angle test, plotting bias angle against bias current.
' RunTimeInit must run first: it binds the control to its owning test, builds the parameter panel
' and sets up the chart. Load then restores the test's saved parameters into the text boxes, each
' of which writes back to the test on Leave. Disposal stores the parameters again. Load does
' nothing if RunTimeInit has not yet set OwnerTest.
Option Strict Off
Option Explicit On

Public Class ucBiasAngle
	Inherits Quasi97.ucGenericTestForm

    ''' <summary>
    ''' Set in RunTimeInit and cleared on dispose; the Leave handlers use it without a null check.
    ''' </summary>
    Public OwnerTest As BiasAngleTest
    ''' <summary>
    ''' Module prefix passed to ExceptionHandler so its reports name this control.
    ''' </summary>
    Const ErrModID As String = "ucBiasAngle:"

    ''' <summary>
    ''' With Option Strict Off, assigning OwnerTestptr to OwnerTest is an implicit cast, so the
    ''' passed test must really be a BiasAngleTest or the assignment throws.
    ''' </summary>
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        Me.OwnerTestKey = OwnerTestptr.Key
        OwnerTest = OwnerTestptr
        ' StatsToHide is set before the form is built, so the RefreshStatColumns call at the end
        ' hides the same columns.
        OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions()
        InitDefaultTestForm(Me, OwnerTest, Me.pnlParams)
        With Me.grfdata
            .PeLegend.SubsetsToLegend(0) = -1
            .PeString.YAxisLabel = "Bias Angle (Deg)"
            .PeString.XAxisLabel = "Bias Current (mA)"
            .PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.PointsPlusLine
            .PePlot.PointSize = Gigasoft.ProEssentials.Enums.PointSize.Micro
            .PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
            .PeLegend.Location = Gigasoft.ProEssentials.Enums.LegendLocation.Top
            .PeAnnotation.Show = True
            .PeAnnotation.Graph.Show = True
            .PeUserInterface.Cursor.PromptTracking = True
            .PeUserInterface.Cursor.PromptStyle = Gigasoft.ProEssentials.Enums.CursorPromptStyle.XYValues
            .PeGrid.Configure.AutoMinMaxPadding = 5
            .PeConfigure.PrepareImages = True
            .PeData.SubsetByPoint = True
            ' The chart treats points whose X is -9999 or whose Y is 0 as missing data rather than
            ' plotting them.
            .PeData.NullDataValueX = -9999
            .PeData.NullDataValue = 0
            .PePlot.Option.CurveGranularity = Gigasoft.ProEssentials.Enums.CurveGranularity.Medium
            .PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None
            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
            .PeLegend.SubsetsToLegend(0) = -1
            ' Applies the configuration above to the chart image before the repaint.
            .PeFunction.ReinitializeResetImage()
            .Invalidate() 'Update the background setting
        End With
        Quasi97.clsQSTTestNET.RefreshStatColumns(Me.grdStats, OwnerTest.StatsToHide)
    End Sub

    ''' <summary>
    ''' Gives the window the same TestID.UserName text as the chart's main title.
    ''' </summary>
    Private Sub myActivate()
        Me.Text = OwnerTest.TestID & "." & OwnerTest.UserName
    End Sub

    ''' <summary>
    ''' Saves parameters when the control goes away; clearing OwnerTest makes a repeated Disposed
    ''' event do nothing.
    ''' </summary>
    Private Sub ucBiasAng_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        If Not OwnerTest Is Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub

	Private Sub frmBiasAng_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If OwnerTest Is Nothing Then Exit Sub
        Try
            ' Restoring first makes the text boxes below show the saved values rather than the
            ' current in-memory ones.
            OwnerTest.RestoreParameters()
            txtAvg.Text = CStr(OwnerTest.Average)
            txtCycles.Text = CStr(OwnerTest.Cycles)
            txtFrom.Text = CStr(OwnerTest.SweepFrom)
            txtTo.Text = CStr(OwnerTest.SweepTo)
            txtInc.Text = CStr(OwnerTest.SweepInc)
            txtField.Text = CStr(OwnerTest.Field)
            ' Registers myActivate as the activation callback, then calls it once so the title is
            ' right immediately.
            Me.Activate = New System.Windows.Forms.MethodInvoker(AddressOf myActivate)
            myActivate()
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
	End Sub


	Private Sub txtAvg_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAvg.Leave
        ' Short.TryParse rejects empty or non-numeric text, or a value outside -32768 to 32767.
        Dim v As Short
        ' The box is always rewritten from the test, so bad input reverts: typing "12a" leaves
        ' Average unchanged and shows its old value again.
        If Short.TryParse(txtAvg.Text, v) Then OwnerTest.Average = v
        txtAvg.Text = CStr(OwnerTest.Average)
	End Sub


	Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.Leave
        Dim v As Short
        ' Same revert rule as Average; for example, 40000 is outside the Short range, so Cycles
        ' keeps its prior value.
        If Short.TryParse(txtCycles.Text, v) Then OwnerTest.Cycles = v
        txtCycles.Text = CStr(OwnerTest.Cycles)
	End Sub


	Private Sub txtField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtField.Leave
        ' Single.TryParse rejects empty or non-numeric text.
        Dim v As Single
        ' Single.TryParse uses the current culture, so whether "1,5" or "1.5" is accepted depends
        ' on the machine's settings.
        If Single.TryParse(txtField.Text, v) Then OwnerTest.Field = v
        txtField.Text = CStr(OwnerTest.Field)
	End Sub


	Private Sub txtFrom_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFrom.Leave
        Dim v As Single
        ' SweepFrom, SweepTo and SweepInc are each parsed alone; nothing here checks that From, To
        ' and Inc fit together.
        If Single.TryParse(txtFrom.Text, v) Then OwnerTest.SweepFrom = v
        txtFrom.Text = CStr(OwnerTest.SweepFrom)
	End Sub


	Private Sub txtInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtInc.Leave
        Dim v As Single
        If Single.TryParse(txtInc.Text, v) Then OwnerTest.SweepInc = v
        txtInc.Text = CStr(OwnerTest.SweepInc)
	End Sub


	Private Sub txtTo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTo.Leave
        Dim v As Single
        If Single.TryParse(txtTo.Text, v) Then OwnerTest.SweepTo = v
        txtTo.Text = CStr(OwnerTest.SweepTo)
	End Sub
End Class
