''' <summary>
''' Screen of the Transverse (transfer curve) test: amplitude against field on the chart, the test's
''' parameters in the parameter panel (each box's Tag names the test property it shows and sets) above
''' the parameter grid, its statistics and data in the result tabs.
''' </summary>
Public Class ucTransverse
    Private Const ErrModID As String = "ucTransverse: "
    Public OwnerTest As TransferFunctionTest
    Private FillingParams As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        ' StatsToHide must be set before the base class reads it for the statistics menu.
        OwnerTestptr.StatsToHide = OptParams.ExportStatsFromOptions()
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        OwnerTest = CType(OwnerTestptr, TransferFunctionTest)
        grdTestParam.DataSource = OwnerTest.colParameters
        Me.Controls.Remove(pnlParams)
        pnlParamResult.Panel1.Controls.Add(pnlParams)
        pnlParams.Dock = DockStyle.Top
        contextMenuParams.Items.Add("Stress...", Nothing, AddressOf mnuStress_Click)
        With grfdata
            .PeString.XAxisLabel = "Field (Oe)"
            .PeString.YAxisLabel = "Amplitude (" & OwnerTest.AmpUnits.ToString & ")"
            .PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Line
            .PeFunction.ReinitializeResetImage()
            .Invalidate()
        End With
    End Sub

    Private Sub MyActivate()
        If OwnerTest Is Nothing Then Return
        Me.Text = OwnerTest.TestIDandSetup
        grfdata.PeString.MainTitle = Me.Text
        grdTestParam.Refresh()
    End Sub

    Private Sub ucTransverse_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If OwnerTest Is Nothing Then Exit Sub
        Try
            OwnerTest.RestoreParameters()
            ShowParams()
            Activate = New MethodInvoker(AddressOf MyActivate)
            MyActivate()
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    Private Sub mnuStress_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
    End Sub

    ''' <summary>
    ''' Shows the test's stored values in the parameter panel's boxes.
    ''' </summary>
    Private Sub ShowParams()
        FillingParams = True
        For Each c As Control In pnlParams.Controls
            If TypeOf c.Tag Is String Then
                Dim v = CallByName(OwnerTest, c.Tag, CallType.Get)
                If TypeOf c Is CheckBox Then
                    CType(c, CheckBox).Checked = v
                ElseIf TypeOf c Is ComboBox Then
                    CType(c, ComboBox).SelectedIndex = v
                Else
                    c.Text = v
                End If
            End If
        Next
        FillingParams = False
        grfdata.PeString.YAxisLabel = "Amplitude (" & OwnerTest.AmpUnits.ToString & ")"
        grdTestParam.Refresh()
    End Sub

    Private Sub Param_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtFrom.Leave, txtTo.Leave, txtInc.Leave, txtAvg.Leave, txtCycles.Leave, txtMeasAt.Leave, txtSlopeFieldRange.Leave, txtMaxSlopeFieldRange.Leave, txtMaxSlopeStep.Leave, txtMaxSlopeVariationFieldRange.Leave, chkSymmetrical.CheckedChanged, chkCurvePerCycle.CheckedChanged, chkStressEveryCycle.CheckedChanged, chkUseDefaultMaxSlopeStep.CheckedChanged, ChkMaxSlopeEnable.CheckedChanged, cmbAmpUnits.SelectedIndexChanged
        If FillingParams OrElse OwnerTest Is Nothing Then Return
        Try
            If TypeOf sender Is CheckBox Then
                CallByName(OwnerTest, sender.Tag, CallType.Let, sender.Checked)
            ElseIf TypeOf sender Is ComboBox Then
                OwnerTest.AmpUnits = CType(sender.SelectedIndex, TransferFunctionTest.eAmpUnits)
            Else
                CallByName(OwnerTest, sender.Tag, CallType.Let, sender.Text)
            End If
            OwnerTest.RefreshLogHeader = True
        Catch ex As Exception
            ExceptionHandler("Param_Leave", ex, ErrModID)
        End Try
        ' The stored value may differ from the typed one (limits, rounding, Symmetrical), so all are shown again.
        ShowParams()
    End Sub

    Private Sub grdTestParam_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grdTestParam.CellEndEdit
        ' The stored value may differ from the typed one (limits, units), so the grid and the panel show it again.
        If OwnerTest Is Nothing Then Return
        OwnerTest.RefreshLogHeader = True
        ShowParams()
    End Sub

    Private Sub ucTransverse_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        OwnerTest = Nothing
    End Sub
End Class
