' Edits the parameters of a field-sweep noise test and sets up the chart and stats grid that show
' its results. RunTimeInit must run before the form loads, because it sets OwnerTest, which every
' handler uses. Load restores the test's saved parameters and copies them into the controls. After
' that, each control writes its value into OwnerTest and then shows whatever value the test holds
' afterwards. Myactivate is handed to the inherited Activate member and also called once at load.
' When the form is disposed, it stores the parameters and drops its reference to the test.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class ucMAN

    Inherits Quasi97.ucGenericTestForm

    Public OwnerTest As clsMAN
    Const ErrModID = "ucMAN: "

    Private Sub btnPreConditioning_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPreConditioning.Click
        ' The icon is refreshed after the preconditioning form returns, so it shows whether any
        ' stress item is still enabled.
        OwnerTest.PreConditioning.ShowForm()
        btnPreConditioning.Image = VB.IIf(OwnerTest.PreConditioning.HasEnabledStressItems(), My.Resources.Resources.checked, My.Resources.Resources.unchecked)
    End Sub

    Private Sub chkBiasOnDuringWrite_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBiasOnDuringWrite.CheckedChanged
        ' If the test keeps a different value, setting Checked back raises this handler once more
        ' with the stored value; writing that value again leaves it unchanged, so the handler does
        ' not keep repeating.
        OwnerTest.BiasOnDuringWrite = chkBiasOnDuringWrite.Checked
        chkBiasOnDuringWrite.Checked = OwnerTest.BiasOnDuringWrite 'in case qst has disabled it in opParams
    End Sub

    Private Sub chkNoWrite_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNoWrite.CheckedChanged
        OwnerTest.NoWrite = chkNoWrite.Checked
    End Sub

    Private Sub cmbFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFilter.SelectedIndexChanged
        ' The test stores the raw list index, so the order of items set up by InitFilterCMB must
        ' match the values the test expects. The index is -1 when nothing is selected.
        OwnerTest.UnivFilter = cmbFilter.SelectedIndex
    End Sub

    Private Sub frmSAM_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try

            InitFilterCMB(cmbFilter)

            ' Saved values are restored before any property is copied into a control. Otherwise
            ' the controls would show the values the test held before the restore.
            OwnerTest.RestoreParameters()

            cmbFilter.SelectedIndex = OwnerTest.UnivFilter
            txtCycles.Text = OwnerTest.Cycles
            txtWriteCurrent.Text = OwnerTest.WriteCurrent
            txtWriteDuration.Text = OwnerTest.WriteDuration
            txtDelayDuration.Text = OwnerTest.DelayDuration
            txtReadDuration.Text = OwnerTest.ReadDuration
            txtFreq.Text = OwnerTest.Frequency
            txtFieldFrom.Text = OwnerTest.FromField
            txtFieldTo.Text = OwnerTest.ToField
            txtFieldInc.Text = OwnerTest.IncField
            txtDiscrete.Text = OwnerTest.DiscreteVals
            ' CheckedChanged fires only when the value actually changes, so the range and discrete
            ' boxes are switched here only if the restored setting differs from the checkbox's
            ' current state.
            chkSweepDiscrete.Checked = OwnerTest.DiscreteSweep

            chkBiasOnDuringWrite.Checked = VB.IIf(OwnerTest.BiasOnDuringWrite, True, False)
            chkBiasOnDuringWrite.Enabled = QST.QSTHardware.ValidForBEControl()
            ' Under Option Strict Off, IIf's 1 or 0 converts to True or False for Checked.
            chkNoWrite.Checked = VB.IIf(OwnerTest.NoWrite, 1, 0)

            lblPreampGainVal.Text = Popcrn.PreampRdxRdyGain  'if the value was not enabled during the measuremnt then do no display it.

            ' The refresh routine is assigned for later activations and also run once now, so the
            ' title, icon and gain label are filled on first display.
            Activate = AddressOf Myactivate
            Myactivate()

        Catch ex As Exception
            ' Any failure ends the load at that point, so the controls after the failing line keep
            ' their designer values.
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub


    Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.LostFocus
        ' Val reads only the leading number: "12abc" gives 12, and "abc" or empty text gives 0.
        ' The box is then refilled from the test's stored value.
        OwnerTest.Cycles = Val(txtCycles.Text)
        txtCycles.Text = OwnerTest.Cycles
    End Sub

    Private Sub txtWriteDuration_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWriteDuration.LostFocus
        OwnerTest.WriteDuration = Val(txtWriteDuration.Text)
        txtWriteDuration.Text = OwnerTest.WriteDuration
    End Sub

    Private Sub txtDelayDuration_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDelayDuration.LostFocus
        OwnerTest.DelayDuration = Val(txtDelayDuration.Text)
        txtDelayDuration.Text = OwnerTest.DelayDuration
    End Sub


    Private Sub txtFreq_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFreq.LostFocus
        OwnerTest.Frequency = Val(txtFreq.Text)
        txtFreq.Text = OwnerTest.Frequency
    End Sub

    Private Sub txtReadDuration_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReadDuration.LostFocus
        OwnerTest.ReadDuration = Val(txtReadDuration.Text)
        txtReadDuration.Text = OwnerTest.ReadDuration
    End Sub


    Private Sub txtWriteCurrent_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWriteCurrent.LostFocus
        OwnerTest.WriteCurrent = Val(txtWriteCurrent.Text)
        txtWriteCurrent.Text = OwnerTest.WriteCurrent
    End Sub

    Private Sub ucPopcorn_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' The guard makes a second dispose, or a dispose without RunTimeInit, do nothing.
        ' Parameters are saved before the reference is cleared.
        If Not OwnerTest Is Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub

    Public Sub Myactivate()

        Try
            Text = OwnerTest.TestID & "." & OwnerTest.UserName
            btnPreConditioning.Image = VB.IIf(OwnerTest.PreConditioning.HasEnabledStressItems(), My.Resources.Resources.checked, My.Resources.Resources.unchecked)
            lblPreampGainVal.Text = Popcrn.PreampRdxRdyGain 'if the value was not enabled during the measuremnt then do no display it.
        Catch ex As Exception
            ExceptionHandler("Activate", ex, ErrModID)
        End Try

    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        ' OwnerTest must be set before InitDefaultTestForm, whose no-panel branch reads
        ' OwnerTest.colParameters. StatsToHide must be filled before RefreshStatColumns at the
        ' end.
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        OwnerTest = OwnerTestptr
        OwnerTestptr.StatsToHide = QST.OptionsParameters.ExportStatsFromOptions()

        InitDefaultTestForm(pnlParams) 'the parameters are set in pnlparams not in a grid somewhere.

        With grfdata
            With .PeString
                .YAxisLabel = "Noise Amplitude (uV)"
                .XAxisLabel = "Field (Oe)"
            End With
            Dim col As System.Drawing.Color
            Dim lnTyp As Integer
            OwnerTest.GetSeriesColor(1, 1, col, lnTyp)
            With .PePlot
                .Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.PointsPlusLine
                .MethodII = Gigasoft.ProEssentials.Enums.SGraphPlottingMethodII.Lines
                .PointSize = Gigasoft.ProEssentials.Enums.PointSize.Micro
            End With


            With .PeGrid
                .Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
                .Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
                .Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
                .Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            End With

            .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
            .PeGrid.Configure.AutoMinMaxPadding = 5

            .PeConfigure.PrepareImages = True


            With .PeData
                .SubsetByPoint = True 'one point plot
                .NullDataValueX = -9999
                .NullDataValue = 0 'NullData used to display a shaded rectangle for each subgrid for each cycle


            End With

            With .PeLegend
                ' Legend entries 0 and 1 take series colours (1,1) and (1,2), so the legend
                ' matches the two plotted noise curves.
                .AnnotationText(0) = "Noise Amp"
                OwnerTest.GetSeriesColor(1, 1, col, lnTyp)
                .AnnotationColor(0) = col
                .AnnotationType(0) = lnTyp

                .AnnotationText(1) = "Max Noise Amp"
                OwnerTest.GetSeriesColor(1, 2, col, lnTyp)
                .AnnotationColor(1) = col
                .AnnotationType(1) = lnTyp
            End With

            .PeAnnotation.Show = True
            .PePlot.Option.CurveGranularity = Gigasoft.ProEssentials.Enums.CurveGranularity.Medium
            .PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None

            ' The chart title uses the same TestID.UserName text that Myactivate puts in the form
            ' caption.
            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName

            .PeLegend.SubsetsToLegend(0) = -1

            ' The image is rebuilt only after all chart properties are set, then Invalidate
            ' repaints it with the new setup.
            .PeFunction.ReinitializeResetImage()
            .Invalidate()
        End With

        Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
    End Sub

    ''' <summary>
    ''' When given a panel, this puts that panel in place of whatever Panel1 held and sizes the
    ''' splitters to fit it. Without a panel, the parameters are bound to the grid instead.
    ''' </summary>
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Control = Nothing)
        If (Not paramMenu Is Nothing) Then
            'Switch menu items
            With pnlParamResult.Panel1
                Do While .Controls.Count > 0
                    .Controls.RemoveAt(0)
                Loop

                ' The panel is taken out of the form's own controls before it is added to Panel1,
                ' so it ends up with only one parent.
                Controls.Remove(paramMenu)
                .Controls.Add(paramMenu)

                pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
                ' Panel1 was emptied, so Controls(0) is paramMenu. Its minimum size sets both
                ' splitters: for example, a pnlMain 1000 wide and a minimum width of 300 give a
                ' distance of 700.
                pnlParamResult.SplitterDistance = .Controls(0).MinimumSize.Height
                pnlMain.SplitterDistance = pnlMain.Width - .Controls(0).MinimumSize.Width

                paramMenu.Dock = System.Windows.Forms.DockStyle.Fill
                .AutoScroll = True
            End With
        Else 'default standard way
            grdTestParam.DataSource = OwnerTest.colParameters
        End If
    End Sub

    Private Sub chkSweepDiscrete_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSweepDiscrete.CheckedChanged
        OwnerTest.DiscreteSweep = chkSweepDiscrete.Checked
        ' Range fields and the discrete list are mutually exclusive: only the set that matches the
        ' sweep mode stays editable.
        txtFieldFrom.Enabled = Not OwnerTest.DiscreteSweep
        lblFieldFrom.Enabled = Not OwnerTest.DiscreteSweep
        txtFieldInc.Enabled = Not OwnerTest.DiscreteSweep
        lblFieldInc.Enabled = Not OwnerTest.DiscreteSweep
        txtFieldTo.Enabled = Not OwnerTest.DiscreteSweep
        lblFieldTo.Enabled = Not OwnerTest.DiscreteSweep


        txtDiscrete.Enabled = OwnerTest.DiscreteSweep

    End Sub

    Private Sub txtDiscrete_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDiscrete.LostFocus
        ' The discrete list is passed as raw text, not through Val. Reading it back shows the text
        ' as the test stored it.
        OwnerTest.DiscreteVals = txtDiscrete.Text
        txtDiscrete.Text = OwnerTest.DiscreteVals
    End Sub

    Private Sub txtFieldFrom_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFieldFrom.LostFocus
        ' Like the other numeric boxes, non-numeric text becomes 0 through Val before it reaches
        ' the test.
        OwnerTest.FromField = Val(txtFieldFrom.Text)
        txtFieldFrom.Text = OwnerTest.FromField
    End Sub

    Private Sub txtFieldTo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFieldTo.LostFocus
        OwnerTest.ToField = Val(txtFieldTo.Text)
        txtFieldTo.Text = OwnerTest.ToField
    End Sub

    Private Sub txtFieldInc_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFieldInc.LostFocus
        OwnerTest.IncField = Val(txtFieldInc.Text)
        txtFieldInc.Text = OwnerTest.IncField
    End Sub
End Class
