' Provides the settings panel for an AC noise test. On load it copies the test's cycles,
' threshold, field, filter, log-scale and multi-event settings into the controls. Each control
' writes its value back into the owning clsACNoise when it changes or loses focus. RunTimeInit
' must run before Load: it binds OwnerTest, sets the stats to hide and moves the parameter panel
' into the split layout; otherwise Load leaves the controls unfilled. On dispose, the test stores
' its parameters and the reference is released.
Option Strict Off
Option Explicit On
Imports Quasi97

Public Class ucACNoise
    Inherits Quasi97.ucGenericNoGraph
    Public OwnerTest As clsACNoise
    Private Const ErRModID As String = "ucACNoise: "


#Region "Events"

#Region "Control Events"

    Private Sub cmbFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFilter.SelectedIndexChanged
        ' The guard keeps changes from failing when no test is bound, such as before RunTimeInit
        ' has run.
        If OwnerTest Is Nothing = False Then
            OwnerTest.UnivFilter = cmbFilter.SelectedIndex
        End If
    End Sub

    Private Sub btnPreConditioning_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPreConditioning.Click
        OwnerTest.PreConditioning.ShowForm()
        ' After the stress form closes, the icon shows the checked image if any stress item is
        ' enabled, and the unchecked image otherwise.
        btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems(), My.Resources.Resources.checked, My.Resources.Resources.unchecked)
    End Sub

    Private Sub btnStress_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems, My.Resources.Resources.checked, My.Resources.Resources.unchecked)
    End Sub


    Private Sub chkMultiEventPerCycle_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMultiEventPerCycle.CheckedChanged
        If OwnerTest Is Nothing = False Then
            OwnerTest.MultiEventsPerCycle = chkMultiEventPerCycle.Checked
        End If
    End Sub

    Private Sub chkResultsasLog10_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkResultsasLog10.CheckedChanged
        If OwnerTest Is Nothing = False Then
            OwnerTest.ResultsAsLog10 = chkResultsasLog10.Checked
        End If
    End Sub
#End Region

    Public Sub Myactivate()
        Try
            Me.Text = OwnerTest.TestID & "." & OwnerTest.UserName
            btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems, My.Resources.Resources.checked, My.Resources.Resources.unchecked)
            btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems(), My.Resources.Resources.checked, My.Resources.Resources.unchecked)
            lblPreampGainVal.Text = Popcrn.PreampRdxRdyGain
        Catch ex As Exception
            ExceptionHandler("activate", ex, ErRModID)
        End Try
    End Sub

    Private Sub frmACNoise_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If OwnerTest Is Nothing = False Then
            Try
                lblPreampGainVal.Text = Popcrn.PreampRdxRdyGain
                InitFilterCMB(cmbFilter)
                txtCycles.Text = OwnerTest.Cycles
                txtThreshold.Text = OwnerTest.Threshold
                txtField.Text = OwnerTest.Field
                ' Under Option Strict Off, the 1 or 0 from IIf converts to True or False for
                ' Checked.
                chkMultiEventPerCycle.Checked = IIf(OwnerTest.MultiEventsPerCycle, 1, 0)
                chkResultsasLog10.Checked = IIf(OwnerTest.ResultsAsLog10, 1, 0)
                cmbFilter.SelectedIndex = OwnerTest.UnivFilter

                ' Myactivate is assigned to the Activate delegate and also called at once, so the
                ' title, icons and gain label are current on the first showing.
                Activate = New System.Windows.Forms.MethodInvoker(AddressOf Myactivate)

                Myactivate()
            Catch ex As Exception
                ExceptionHandler("Load", ex, ErRModID)
            End Try
        End If
    End Sub

    Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.LostFocus
        ' Val reads only the leading number, so "12x" gives 12 and "abc" gives 0. The text is then
        ' rewritten from the property, so the box shows the value the test actually holds.
        OwnerTest.Cycles = Val(txtCycles.Text)
        txtCycles.Text = OwnerTest.Cycles
    End Sub

    Private Sub txtField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtField.LostFocus
        OwnerTest.Field = Val(txtField.Text)
        txtField.Text = OwnerTest.Field
    End Sub

    Private Sub txtThreshold_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtThreshold.LostFocus
        OwnerTest.Threshold = Val(txtThreshold.Text)
        txtThreshold.Text = OwnerTest.Threshold
    End Sub

    Private Sub ucPopcorn_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If OwnerTest Is Nothing = False Then
            ' Parameters are stored before the reference is cleared, so edits made in this panel
            ' persist.
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub
#End Region

    ''' <summary>
    ''' When a panel is given, it replaces grdTestParam inside pnlParamSplit, and the splitter is
    ''' set to the panel's minimum width. Without a panel, the grid is bound to the test's parameter
    ''' collection instead.
    ''' </summary>
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As System.Windows.Forms.Control = Nothing)
        If paramMenu IsNot Nothing Then
            With pnlParamSplit
                .Controls.Remove(grdTestParam)
                Me.Controls.Remove(paramMenu)
                .Controls.Add(paramMenu)
                pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
                pnlParamResultSplit.SplitterDistance = paramMenu.MinimumSize.Width
                paramMenu.Dock = System.Windows.Forms.DockStyle.Fill
                .AutoScroll = True
            End With
            Exit Sub
        End If
        grdTestParam.DataSource = OwnerTest.colParameters
    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        OwnerTest = CType(OwnerTestptr, clsACNoise)
        ' StatsToHide is set here because RefreshStatColumns below reads it to choose which
        ' statistics columns to show.
        OwnerTestptr.StatsToHide = QST.OptionsParameters.ExportStatsFromOptions()
        InitDefaultTestForm(pnlACParams)
        clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
    End Sub

    End Class
