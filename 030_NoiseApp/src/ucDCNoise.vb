' Provides the settings and results page for a DC noise test, keeping the controls and the test
' object's properties in step. RunTimeInit must run first: it stores the owning test, sets which
' statistics to hide, moves pnlParams into the top pane and sets up the chart. Load then fills the
' sample-rate list, restores the saved parameters, shows them in the controls and hooks Myactivate
' for later activations. Each control handler writes its value back to OwnerTest. Disposal saves
' the parameters and drops the reference.
Option Strict Off
Option Explicit On
Imports Quasi97.ucGenericTestForm
Imports System.Windows.Forms

Friend Class ucDCNoise
    Inherits Quasi97.ucGenericTestForm
    ''' <summary>
    ''' Set by RunTimeInit and cleared on disposal; Load and Myactivate do nothing while it is
    ''' Nothing.
    ''' </summary>
    Public OwnerTest As clsDCNoise

    Private Const ErrModId As String = "ucDCNoise: "

    Private Sub chkNormalityTest_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNormalityTest.CheckedChanged
        OwnerTest.DistributionAnalysis = chkNormalityTest.Checked
    End Sub


    Private Sub cmbSampRate_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbSampRate.SelectedIndexChanged
        ' Stores the list position, not the rate itself. This works because Load adds samprates to
        ' the list in array order, so index 2 means samprates(2).
        OwnerTest.SampRate = cmbSampRate.SelectedIndex
    End Sub


    Private Sub btnStress_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        ' Refreshed after ShowForm returns, so the icon shows whether any stress item is now
        ' enabled.
        btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
    End Sub


    ''' <summary>
    ''' Redraws the stress icon and caption from OwnerTest. Load assigns this to Me.Activate, so it
    ''' runs again whenever the page is reactivated.
    ''' </summary>
    Sub Myactivate()
        Try
            If OwnerTest Is Nothing Then
                Return
            End If

            btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
            Me.Text = OwnerTest.TestID & "." & OwnerTest.UserName
        Catch ex As Exception
            ExceptionHandler("Activate", ex, ErrModId)
        End Try
    End Sub

    Private Sub frmDCNoise_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        If Not OwnerTest Is Nothing Then
            Try

                cmbSampRate.Items.Clear()
                ' UBound is the last index, so three rates give positions 0 to 2.
                For i = 0 To UBound(OwnerTest.samprates)
                    cmbSampRate.Items.Add(OwnerTest.samprates(i))
                Next
                ' Runs after the list is filled and before any control is set, so SelectedIndex
                ' points at an existing entry and every control shows the restored values. Setting
                ' these controls fires their change handlers, which write the same values back.
                Call OwnerTest.RestoreParameters()

                cmbSampRate.SelectedIndex = OwnerTest.SampRate
                txtField.Text = OwnerTest.Field
                txtSamples.Text = OwnerTest.Samples
                chkNormalityTest.Checked = OwnerTest.DistributionAnalysis
                chkDisablePreField.Checked = OwnerTest.DisablePreField
                ' This option becomes visible only when that file exists on the machine.
                If System.IO.File.Exists("c:\Diagnostics.txt") Then
                    chkDisablePreField.Visible = True
                End If

                Me.Activate = AddressOf Myactivate
                Call Myactivate()
            Catch exc As Exception
                ExceptionHandler("Load", exc, ErrModId)
            End Try

        End If

    End Sub


    Private Sub txtField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtField.LostFocus
        ' Val reads only the leading number, so "12abc" becomes 12 and "abc" becomes 0. Writing
        ' the stored value back shows the user what was actually kept.
        OwnerTest.Field = Val(txtField.Text)
        txtField.Text = OwnerTest.Field
    End Sub


    Private Sub txtSamples_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSamples.LostFocus
        OwnerTest.Samples = Val(txtSamples.Text)
        txtSamples.Text = OwnerTest.Samples
    End Sub


    Private Sub ucPopcorn_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        If Not OwnerTest Is Nothing Then
            ' Saves the settings before the reference is dropped, because the next Load restores
            ' from them.
            Call OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Base initialisation and the key come first, and OwnerTest is set before anything below reads
    ''' it.
    ''' </summary>
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        MyBase.OwnerTestKey = OwnerTestptr.Key
        OwnerTest = OwnerTestptr

        ' Read from the options here and used again at the end to hide the matching columns in
        ' grdStats.
        OwnerTestptr.StatsToHide = QST.OptionsParameters.ExportStatsFromOptions()

        InitDefaultTestForm(pnlParams)

        With grfdata
            .PeString.XAxisLabel = "Time (ms)"
            .PeString.YAxisLabel = "Amplitude (uV)"
            Dim kColor As System.Drawing.Color, iInA As Integer
            Call OwnerTest.GetSeriesColor(1, 1, kColor, iInA)
            .PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Line
            .PePlot.MethodII = Gigasoft.ProEssentials.Enums.SGraphPlottingMethodII.Line
            .PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            ' Both axes use a log scale. Points equal to -1e9 on either axis are treated as
            ' missing values.
            .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Log
            .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Log
            .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
            .PeGrid.Configure.AutoMinMaxPadding = 5
            .PeUserInterface.Cursor.PromptTracking = True
            .PeUserInterface.Cursor.PromptStyle = Gigasoft.ProEssentials.Enums.CursorPromptStyle.XYValues
            .PeData.SubsetByPoint = True
            .PeData.NullDataValueX = -1000000000.0
            .PeData.NullDataValue = -1000000000.0
            .PePlot.Option.CurveGranularity = Gigasoft.ProEssentials.Enums.CurveGranularity.Medium
            .PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None
            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
            .PeLegend.SubsetsToLegend(0) = -1
            ' Rebuilds the chart image so the settings above take effect, then asks for a repaint.
            .PeFunction.ReinitializeResetImage()
            .Invalidate()
        End With
        Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
    End Sub

    'Initializes the controls and data grid in the test param/results pane.  It also sets
    'the top pane to use the passed in control if one is provided.
    'This should be called by RunTimeInit in every test
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Control = Nothing)
        Dim tmpControl As ScrollableControl

        ' When no custom control is given, the parameter grid is bound to colParameters instead.
        If Not paramMenu Is Nothing Then
            'Give it to the top panel
            tmpControl = pnlParamResult.Panel1
            'Remove the existing controls
            While tmpControl.Controls.Count > 0
                ' Always removes the first child until none are left, which clears the pane
                ' without skipping entries.
                tmpControl.Controls.RemoveAt(0)
            End While

            'Detach this control and fix up its properties
            Me.Controls.Remove(paramMenu)

            tmpControl.Controls.Add(paramMenu)
            pnlMain.Dock = DockStyle.Fill
            ' The panes are sized from the control's MinimumSize. For example, with a 300x200
            ' minimum and a pnlMain that is 1000 wide, the top pane is 200 high and the main
            ' splitter sits at 700.
            pnlParamResult.SplitterDistance = tmpControl.Controls(0).MinimumSize.Height
            pnlMain.SplitterDistance = pnlMain.Width - tmpControl.Controls(0).MinimumSize.Width
            paramMenu.Dock = DockStyle.Fill
            tmpControl.AutoScroll = True


            tmpControl = Nothing
        Else
            Me.grdTestParam.DataSource = Me.OwnerTest.colParameters
        End If

    End Sub


    Private Sub chkDisablePreField_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisablePreField.CheckedChanged
        If Not OwnerTest Is Nothing Then
            ' Guarded because this handler can fire before OwnerTest is assigned.
            OwnerTest.DisablePreField = (chkDisablePreField.Checked)
        End If
    End Sub
End Class
