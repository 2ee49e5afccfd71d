' A user control that edits the parameters of a windowed DC noise test held in OwnerTest and plots
' its results on a log-log line graph. RunTimeInit sets OwnerTest, places the parameter panel and
' configures the graph, and Load then reads OwnerTest, so OwnerTest must be set before the control
' loads. Load fills the combos, restores the stored parameters and shows them. Each edit writes
' straight back to OwnerTest, with text fields written when they lose focus. Disposal stores the
' parameters and then releases the test.
Option Strict Off
Option Explicit On

Imports Quasi97
Imports Gigasoft.ProEssentials.Enums
Friend Class ucWindowedDCNoise
    Inherits ucGenericTestForm

    Public OwnerTest As clsWindowedDCNoise

    Const ErrModID As String = "ucWindowedDCNoise: "

    Private Sub btnStress_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        ' Refreshes the button image after the stress form is shown, so the checked image appears
        ' only while some stress item is enabled.
        btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
	End Sub

    Private Sub cmbSampRate_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbSampRate.SelectedIndexChanged
        ' The selected index itself is stored, so the combo items must stay in the same order as
        ' samprates, as Load fills them.
        OwnerTest.SampRate = cmbSampRate.SelectedIndex
	End Sub

    Private Sub ucWindowedDCNoise_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If OwnerTest IsNot Nothing Then
            ' Parameters are stored before the reference is cleared, and the Nothing check makes a
            ' second Disposed event do nothing.
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub

    'Fill combo boxes with choices.
	Private Sub frmWindowedDCNoise_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            Dim iIndex As Integer

            cmbSampRate.Items.Clear()

            For iIndex = 0 To UBound(OwnerTest.samprates)
                cmbSampRate.Items.Add(OwnerTest.samprates(iIndex))
            Next

            cmbShowOption.Items.Clear()

            For iIndex = 0 To OwnerTest.colResultNames.Count - 1
                cmbShowOption.Items.Add(OwnerTest.colResultNames(iIndex).ResultID)
            Next

            ' Restoring comes after the combos are filled so the restored indexes select existing
            ' items; setting SelectedIndex below raises the change handlers, which write the same
            ' values back and may replot.
            OwnerTest.RestoreParameters()

            cmbSampRate.SelectedIndex = OwnerTest.SampRate
            txtField.Text = OwnerTest.Field
            txtSamples.Text = OwnerTest.Samples
            txtWindowSize.Text = OwnerTest.Windowsize
            cmbShowOption.SelectedIndex = OwnerTest.ShowOption

            ' chkDisablePreField is shown only when this file exists on the machine.
            If System.IO.File.Exists("c:\Diagnostics.txt") Then
                Me.chkDisablePreField.Visible = True
            End If

            ' Stores myActivate as the Activate delegate and also runs it once now, so the title
            ' and stress image are correct from the start.
            Activate = New MethodInvoker(AddressOf myActivate)
            myActivate()
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
	End Sub

    Private Sub txtField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtField.LostFocus
        ' Val reads only the leading number and gives 0 for text that is not a number, so "12abc"
        ' becomes 12 and "abc" becomes 0; the box is then rewritten with the value the property
        ' actually kept.
        OwnerTest.Field = Val(txtField.Text)
        txtField.Text = OwnerTest.Field
	End Sub

    Private Sub txtSamples_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSamples.LostFocus
        OwnerTest.Samples = Val(txtSamples.Text)
        txtSamples.Text = OwnerTest.Samples
    End Sub

    Private Sub txtWindowSize_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWindowSize.LostFocus
        OwnerTest.Windowsize = Val(txtWindowSize.Text)
        txtWindowSize.Text = OwnerTest.Windowsize
    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key

        OwnerTest = OwnerTestptr
        ' Which statistics are hidden follows the export option setting, and RefreshStatColumns
        ' applies that list to grdStats at the end.
        OwnerTestptr.StatsToHide = QST.OptionsParameters.ExportStatsFromOptions

        InitDefaultTestForm(pnlDCParams)

        With grfdata
            .PeString.XAxisLabel = "Window #"
            .PeString.YAxisLabel = "Amplitude (uV)"
            Dim foreColor As Color, symbolType As Integer
            OwnerTest.GetSeriesColor(1, 1, foreColor, symbolType)


            .PePlot.Method = SGraphPlottingMethod.Line
            .PePlot.MethodII = Gigasoft.ProEssentials.Enums.SGraphPlottingMethodII.None
            .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
            .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Log
            .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Log
            .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert

            .PeGrid.Configure.AutoMinMaxPadding = 1
            .PeUserInterface.Cursor.PromptTracking = True
            .PeConfigure.PrepareImages = True
            .PeUserInterface.Cursor.PromptStyle = CursorPromptStyle.XYValues

            .PeData.SubsetByPoint = True
            ' Points equal to -1000000000 on either axis are treated as missing data rather than
            ' plotted.
            .PeData.NullDataValueX = -1000000000
            .PeData.NullDataValue = -1000000000

            .PePlot.Option.CurveGranularity = CurveGranularity.Medium
            .PePlot.DataShadows = DataShadows.None

            'Add a title.
            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
            .PeLegend.SubsetsToLegend(0) = -1
            .PeFunction.ReinitializeResetImage()
            .Invalidate()
        End With
        clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)

    End Sub

    ''' <summary>
    ''' With a panel given, it empties Panel1, moves the panel out of the form into it, and sizes
    ''' both splitters from its MinimumSize. For example, if pnlMain is 1000 wide and the panel
    ''' needs 300, the splitter is set to 700. Without a panel, the parameter grid is bound to
    ''' colParameters instead.
    ''' </summary>
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Control = Nothing)
        If paramMenu IsNot Nothing Then
            With pnlParamResult.Panel1
                While .Controls.Count > 0
                    .Controls.RemoveAt(0)
                End While
                Me.Controls.Remove(paramMenu)
                .Controls.Add(paramMenu)
                pnlMain.Dock = DockStyle.Fill
                pnlParamResult.SplitterDistance = .Controls.Item(0).MinimumSize.Height
                pnlMain.SplitterDistance = pnlMain.Width - .Controls.Item(0).MinimumSize.Width
                paramMenu.Dock = DockStyle.Fill
                .AutoScroll = True
            End With
        Else
            grdTestParam.DataSource = OwnerTest.colParameters
        End If
    End Sub

    Sub myActivate()
		Try
            ' OwnerTest is Nothing after disposal, so later activations return without touching
            ' the test.
            If OwnerTest Is Nothing Then Return
            btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
            Me.Text = OwnerTest.TestID & "." & OwnerTest.UserName
        Catch ex As Exception
            ExceptionHandler("Activate", ex, ErrModID)
        End Try
    End Sub

    Private Sub cmbShowOption_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbShowOption.SelectedIndexChanged
        OwnerTest.ShowOption = cmbShowOption.SelectedIndex
        ' Replots only when results exist, passing the result count and the option shifted by one,
        ' so option 0 is passed as 1.
        If OwnerTest.colResults.Count > 0 Then
            AddSubset(OwnerTest.colResults.Count, 1 + OwnerTest.ShowOption, -1, 0)
        End If
    End Sub
End Class
