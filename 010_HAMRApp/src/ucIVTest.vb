' Binds the IV test's parameter panel and result graph to its clsIVTest owner. RunTimeInit must
' run first: it stores the owner, sets up the ProEssentials graph with four legend series coloured
' by the owner, and hides the excluded stats columns. Load copies the owner's stored parameters
' into the controls while mvarLoading suppresses channel validation. Each Leave or selection
' handler then writes one field back to the owner and redisplays the value the owner kept. Delay
' edits pass through ConfirmTotalDelay and channel edits through ValidateChannelSetting, and
' Disposed stores the parameters and releases the owner.
Option Strict Off
Option Explicit On
'This class is included in controlling the User Control, frmIVTest
Partial Public Class ucIVTest
    Inherits Quasi97.ucGenericTestForm

    ''' <summary>
    ''' Prefix passed to ExceptionHandler so that logged errors name this control.
    ''' </summary>
    Const ERRModID As String = "ucIVTest:"
    ''' <summary>
    ''' Set by RunTimeInit and cleared on Disposed; every handler reads and writes test parameters
    ''' through it, and the handlers without a Nothing check assume RunTimeInit has already run.
    ''' </summary>
    Public OwnerTest As clsIVTest
    ''' <summary>
    ''' True while Load assigns stored values to controls, so the change events those assignments
    ''' raise skip ValidateChannelSetting on a half-restored channel pair.
    ''' </summary>
    Private mvarLoading As Boolean = False

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)

        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        ' Option Strict Off lets this narrowing assignment compile; an owner that is not a
        ' clsIVTest raises an InvalidCastException here.
        OwnerTest = OwnerTestptr

        ' Filled before the graph setup because RefreshStatColumns at the end of this method hides
        ' the stats grid columns it lists.
        OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions()


        'Setup the form for IV Tests
        With Me
            InitDefaultTestForm(Me, OwnerTestptr, pnlParams)

            With grfdata

                .PeString.YAxisLabel = "Voltage (V)"
                .PeString.XAxisLabel = "Current (mA)"

                'Setup the general parameters for the IV test with the plot
                .PePlot.Method = CType(8, Gigasoft.ProEssentials.Enums.SGraphPlottingMethod)
                .PePlot.MethodII = CType(6, Gigasoft.ProEssentials.Enums.SGraphPlottingMethodII)

                ' Manual scaling is off on both axes, so axis ranges follow the data, widened by
                ' the AutoMinMaxPadding set below.
                .PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
                .PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None

                .PeGrid.Configure.XAxisScaleControl = CType(1, Gigasoft.ProEssentials.Enums.ScaleControl)
                .PeGrid.Configure.YAxisScaleControl = CType(1, Gigasoft.ProEssentials.Enums.ScaleControl)

                .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert

                .PeGrid.Configure.AutoMinMaxPadding = 25
                .PeUserInterface.Cursor.PromptTracking = True
                .PeUserInterface.Cursor.PromptStyle = Gigasoft.ProEssentials.Enums.CursorPromptStyle.XYValues

                '   This .Configure option means an actual Bitmap will be drawn
                '   every time a graph property is changed programatically.
                '   In Design Time, this should be "false".   By setting to
                '   "true", then each graph property will be visible instantly.
                '   To improve perfomance, this must be set to "false" -  then
                '   the graph is "prepared" and must be "Rendered" using the
                '   RePaint() method at the appropriate time.
                '   See PEINFO.HTM  or Section 5.2.1 of the ProEssentials Manual.
                .PeConfigure.PrepareImages = True

                ' The graph starts with one subset of one point; with NullDataGaps on, points
                ' holding the null data values break the line instead of being drawn.
                .PeData.SubsetByPoint = True

                .PeData.NullDataValueX = 1000000
                .PeData.NullDataValue = 0
                .PePlot.Option.NullDataGaps = True
                .PeData.Points = 1
                .PeData.Subsets = 1

                ' Add all series (Swp, Fit Sweep, Sec, Fit Sec) 6-26-08
                grfdata.PeLegend.AnnotationText(0) = "Sweep Meas Voltage"
                ' col and intcolType are reused for all four legend entries: after each
                ' GetSeriesColor call for series n, the values left in them are copied into legend
                ' slot n-1, so series 1 goes to slot 0 through series 4 to slot 3.
                Dim col As Color
                Dim intcolType As Integer
                OwnerTest.GetSeriesColor(1, 1, col, intcolType)
                grfdata.PeLegend.AnnotationColor(0) = col
                grfdata.PeLegend.AnnotationType(0) = intcolType

                grfdata.PeLegend.AnnotationText(1) = "Sweep Fitted Voltage"
                Call OwnerTest.GetSeriesColor(1, 2, col, intcolType)
                grfdata.PeLegend.AnnotationColor(1) = col
                grfdata.PeLegend.AnnotationType(1) = intcolType

                grfdata.PeLegend.AnnotationText(2) = "Sec Meas Voltage"
                Call OwnerTest.GetSeriesColor(1, 3, col, intcolType)
                grfdata.PeLegend.AnnotationColor(2) = col
                grfdata.PeLegend.AnnotationType(2) = intcolType

                grfdata.PeLegend.AnnotationText(3) = "Sec Fitted Voltage"
                Call OwnerTest.GetSeriesColor(1, 4, col, intcolType)
                grfdata.PeLegend.AnnotationColor(3) = col
                grfdata.PeLegend.AnnotationType(3) = intcolType

                .PeAnnotation.Show = True      'quasi97_ivtestForms.cls 1008 05-22-06
                .PeData.X(0, -1) = 0.0
                .PeData.Y(0, -1) = 0.0
                .PeData.AutoScaleData = False 'quasi97_ivtestForms.cls 1010 05-22-06
                'disabled granularity for IV Test.
                .PePlot.Option.CurveGranularity = CType(1, Gigasoft.ProEssentials.Enums.CurveGranularity)
                .PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None

                'set the Main Title by the test name and id
                .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName

                'Add all series (Swp, Fit Sweep, Sec, Fit Sec) in the legend 6-26-08
                .PeLegend.SubsetsToLegend(0) = -1
                ' Rebuilds the image once after all the property changes above, and Invalidate
                ' schedules the repaint that shows it.
                .PeFunction.ReinitializeResetImage()
                .Invalidate()

            End With
            Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)

        End With

    End Sub
    ''' <summary>
    ''' Returns True when the proposed value may be applied. It prompts only if the stored total
    ''' (BiasDelay times DelayIterations) is below 1000 ms and the proposed delay times itr reaches
    ''' 1000 ms. For example, a stored 100 x 5 = 500 with a new delay of 250 and 5 iterations gives
    ''' 1250, so the user is asked and No returns False. If the stored total is already 1000 or
    ''' more, any value passes silently.
    ''' </summary>
    Private Function ConfirmTotalDelay(ByVal delay As Single, ByVal itr As Integer, ByVal srcTitle As String) As Boolean

        Dim totalDelay As Single

        'set default as true
        ConfirmTotalDelay = True

        'do not invoke the confirmation message box if the total delay time (pause) is
        'already xx seconds, no problem for any delay setting
        If OwnerTest.BiasDelay * OwnerTest.DelayIterations < 1000 Then

            'total delay (pause) is longer than 1 second
            ' to ask if he really wants to proceed
            totalDelay = delay * itr
            If totalDelay >= 1000 Then
                ' The "###,###" format groups thousands with the current culture's separator, so
                ' 1250 is shown as 1,250.
                If MsgBox("Setting total bias delay (" & totalDelay.ToString("###,###") & " ms) >= 1000 ms could damage the part." & vbNewLine & "Continue Setting " & srcTitle & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Bias Delay Setting") = MsgBoxResult.No Then
                    ConfirmTotalDelay = False
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Asks the owner whether the selected sweep and secondary channel indexes form a valid pair.
    ''' On failure the owner fills strTitle with the text shown to the user, and both warning labels
    ''' stay visible until a valid pair is chosen. The call is skipped during Load, whose Finally
    ''' block runs it once afterwards through chkEnbSecChnl_CheckedChanged.
    ''' </summary>
    Private Sub ValidateChannelSetting()

        Dim strTitle As String = ""

        If mvarLoading Then Exit Sub
        If OwnerTest.ChannelSettingIsValid(CType(cmbSweepChnl.SelectedIndex, clsIVTest.eChnlTypes), CType(cmbSecChnl.SelectedIndex, clsIVTest.eChnlTypes), strTitle) Then
            lblBiasChnlSign.Visible = False
            lblSecChnlSign.Visible = False
        Else
            lblBiasChnlSign.Visible = True
            lblSecChnlSign.Visible = True
            UTILS.MyMesgBox(strTitle, MsgBoxStyle.OkOnly, "HAMRApp")
        End If

    End Sub
    ''' <summary>
    ''' A new bias range can change the owner's sweep limits, so From and To are reloaded from the
    ''' owner afterwards. GValidateOption is held at eQuiet during the update and reset to eNormal
    ''' on both the normal and exception paths. Load also triggers this handler when it selects the
    ''' stored range.
    ''' </summary>
    Private Sub cmbBiasRange_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBiasRange.SelectedIndexChanged
        If OwnerTest Is Nothing Then
            'Do nothing
        Else
            'hami_ivtestForm.frm 1003 10/31/05
            Try

                GValidateOption = ValidateOptions.eQuiet
                OwnerTest.BiasRange = CShort(cmbBiasRange.SelectedIndex)
                'Update the sweep from and to after bias range changed
                txtFrom.Text = CStr(OwnerTest.SweepFrom)
                txtTo.Text = CStr(OwnerTest.SweepTo)
                GValidateOption = ValidateOptions.eNormal

            Catch ex As Exception

                GValidateOption = ValidateOptions.eNormal
                ExceptionHandler("cmbBiasRange", ex, ERRModID)

            End Try

        End If
    End Sub
    ''' <summary>
    ''' Stores the selected index; index 0 is the System Default entry that Load always adds first.
    ''' </summary>
    Private Sub cmbMeasureGain_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMeasureGain.SelectedIndexChanged
        'hami_ivtestForm.frm 1021 10/31/05

        If OwnerTest Is Nothing Then
            Exit Sub
        Else
            OwnerTest.MeasureGain = CShort(cmbMeasureGain.SelectedIndex)
        End If
    End Sub

    'This procedure is called anytime the form is activated  10/31/05
    Private Sub MyActivate()

        If OwnerTest Is Nothing Then Exit Sub
        Try
            Me.Text = OwnerTest.TestID & "." & OwnerTest.UserName

            ' The button image shows whether any preconditioning stress item is enabled;
            ' btnPreConditioning_Click repeats the same check after the preconditioning form is
            ' shown.
            btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems(), My.Resources.checked, My.Resources.unchecked)
        Catch ex As Exception

            ExceptionHandler("Activate", ex, ERRModID)
        End Try

    End Sub

    ''' <summary>
    ''' Persists the current parameters through the owner before the reference is dropped, so edits
    ''' made in this control are kept after disposal.
    ''' </summary>
    Private Sub ucIVTest_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If OwnerTest Is Nothing Then Exit Sub
        OwnerTest.StoreParameters()
        OwnerTest = Nothing ' Set ownerTest to nothing and release the reference 10/31/05

    End Sub

    Private Sub ucIVTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        If OwnerTest Is Nothing Then Exit Sub
        Try

            'Prevent Initial Param Validation; see where mvarLoading is reset
            mvarLoading = True
            ' Both lists are rebuilt on every load. The gain list always starts with System
            ' Default, while the bias range list gets entries only for the tester configuration
            ' checked below and otherwise stays empty.
            cmbBiasRange.Items.Clear()
            cmbMeasureGain.Items.Clear()
            cmbMeasureGain.Items.Add("System Default")

            'For 14-bit Board only (SCB-128)
            If qst.SystemParameters.TesterConfig = 8 Then
                cmbBiasRange.Items.Add("50mA")
                cmbBiasRange.Items.Add("20mA")
                cmbBiasRange.Items.Add("5mA")
                cmbBiasRange.Items.Add("2mA")

                cmbMeasureGain.Items.Add("+/- 6500 mV")
                cmbMeasureGain.Items.Add("+/- 3000 mV")
                cmbMeasureGain.Items.Add("+/- 1000 mV")
                cmbMeasureGain.Items.Add("+/- 300 mV")
                cmbMeasureGain.Items.Add("+/- 100 mV")
            End If

            ' Restoring first means the assignments below show the stored values rather than the
            ' owner's current ones.
            OwnerTest.RestoreParameters()   'initially,  all the child controls in this forms will get initialized
            txtAvg.Text = CStr(OwnerTest.Average)
            txtFrom.Text = CStr(OwnerTest.SweepFrom)
            txtTo.Text = CStr(OwnerTest.SweepTo)
            txtInc.Text = CStr(OwnerTest.SweepInc)
            txtBiasDelay.Text = CStr(OwnerTest.BiasDelay)
            txtDelayItr.Text = CStr(OwnerTest.DelayIterations)

            ' These assignments raise the selection handlers, which write the same values back to
            ' the owner; their channel check is skipped because mvarLoading is set.
            cmbSweepChnl.SelectedIndex = OwnerTest.SweepChnl ' should preceed enbSecChnl
            cmbSecChnl.SelectedIndex = OwnerTest.SecChnl ' should preceed enbSecChnl
            ' Setting Checked raises chkEnbSecChnl_CheckedChanged, which stores the flag and
            ' enables or disables the secondary channel controls.
            chkEnbSecChnl.Checked = OwnerTest.EnbSecChnl
            txtSecBias.Text = CStr(OwnerTest.SecBias)
            txtLeftPts.Text = CStr(OwnerTest.LeftPoints)
            txtRightPts.Text = CStr(OwnerTest.RightPoints)

            ' An empty bias list leaves nothing selected. A stored index beyond the list falls
            ' back to 0, so a BiasRange of 5 with four entries selects 50mA. The selection raises
            ' cmbBiasRange_SelectedIndexChanged, which writes the range back and reloads From and
            ' To.
            If cmbBiasRange.Items.Count > 0 Then
                If OwnerTest.BiasRange < cmbBiasRange.Items.Count Then
                    cmbBiasRange.SelectedIndex = OwnerTest.BiasRange
                Else
                    cmbBiasRange.SelectedIndex = 0
                End If
            End If
            ' When only System Default is listed, any stored gain of 1 or more becomes 0 here, and
            ' the selection handler writes 0 back to the owner.
            If OwnerTest.MeasureGain < cmbMeasureGain.Items.Count Then
                cmbMeasureGain.SelectedIndex = OwnerTest.MeasureGain
            Else
                cmbMeasureGain.SelectedIndex = 0 ' System Default
            End If

            ' Registers MyActivate as the Activate callback, so the title and preconditioning icon
            ' refresh on later activations, then runs it once now.
            Activate = New System.Windows.Forms.MethodInvoker(AddressOf MyActivate)
            Call MyActivate()

        Catch ex As Exception

            ExceptionHandler("Load", ex, ERRModID)

        Finally
            ' Runs even after an exception, so later edits are validated. The direct call applies
            ' the secondary channel enable state and runs the channel check once, now that loading
            ' has ended.
            mvarLoading = False
            chkEnbSecChnl_CheckedChanged(Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Text that Short.Parse rejects (empty, non-numeric or outside -32768 to 32767) raises an
    ''' exception before the owner is changed. Reading the property back shows the value the owner
    ''' actually kept.
    ''' </summary>
    Private Sub txtAvg_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAvg.Leave
        'Cast the input value which constraints by System.Int16
        OwnerTest.Average = Short.Parse(txtAvg.Text)
        txtAvg.Text = CStr(OwnerTest.Average)

    End Sub
    ''' <summary>
    ''' The text may hold a fraction; CInt rounds it to whole milliseconds using banker's rounding,
    ''' so 2.5 becomes 2. The owner is updated only if ConfirmTotalDelay approves. The box is always
    ''' reset to the owner's value, so a declined change reverts the text.
    ''' </summary>
    Private Sub txtBiasDelay_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBiasDelay.Leave
        'Added warning message for setting the total bias delay > or = to 1000mS.
        Dim delay As Integer : delay = CInt(Single.Parse(txtBiasDelay.Text))
        If ConfirmTotalDelay(delay, OwnerTest.DelayIterations, "Step Delay") Then OwnerTest.BiasDelay = delay
        txtBiasDelay.Text = CStr(OwnerTest.BiasDelay)
    End Sub

    ''' <summary>
    ''' Same parse-and-read-back pattern as txtAvg_Leave, but Single.Parse also accepts fractional
    ''' values.
    ''' </summary>
    Private Sub txtFrom_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFrom.Leave
        OwnerTest.SweepFrom = Single.Parse(txtFrom.Text)
        txtFrom.Text = CStr(OwnerTest.SweepFrom)

    End Sub
    Private Sub txtInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtInc.Leave
        OwnerTest.SweepInc = Single.Parse(txtInc.Text)
        txtInc.Text = CStr(OwnerTest.SweepInc)

    End Sub
    Private Sub txtTo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTo.Leave
        OwnerTest.SweepTo = Single.Parse(txtTo.Text)
        txtTo.Text = CStr(OwnerTest.SweepTo)

    End Sub
    ''' <summary>
    ''' The image is refreshed after ShowForm returns, using the same enabled-item check as
    ''' MyActivate.
    ''' </summary>
    Private Sub btnPreConditioning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreConditioning.Click
        OwnerTest.PreConditioning.ShowForm()
        Me.btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems(), My.Resources.checked, My.Resources.unchecked)
    End Sub

    ''' <summary>
    ''' The new count is checked against the stored BiasDelay. For example, a BiasDelay of 250 with
    ''' itr 4 gives 1000 ms and prompts, unless the stored total is already 1000 or more. A declined
    ''' value reverts the box to the stored count.
    ''' </summary>
    Private Sub txtDelayItr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelayItr.Leave
        'Added warning message for setting the total bias delay > or = to 1000mS.
        Dim itr As Integer : itr = Int32.Parse(txtDelayItr.Text)
        If ConfirmTotalDelay(OwnerTest.BiasDelay, itr, "Delay Iterations") Then OwnerTest.DelayIterations = itr
        txtDelayItr.Text = CStr(OwnerTest.DelayIterations)
    End Sub

    ''' <summary>
    ''' The label, combo and bias box of the secondary channel follow the checkbox state. The flag
    ''' is stored on the owner before ValidateChannelSetting runs, so the check sees the current
    ''' state.
    ''' </summary>
    Private Sub chkEnbSecChnl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnbSecChnl.CheckedChanged
        lblSecChnl.Enabled = chkEnbSecChnl.Checked
        cmbSecChnl.Enabled = lblSecChnl.Enabled
        lblSecBias.Enabled = lblSecChnl.Enabled
        txtSecBias.Enabled = lblSecChnl.Enabled
        OwnerTest.EnbSecChnl = chkEnbSecChnl.Checked
        ValidateChannelSetting()
    End Sub

    ''' <summary>
    ''' Stores the index as an eChnlTypes value, then rechecks the sweep and secondary channel pair.
    ''' </summary>
    Private Sub cmbSweepChnl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSweepChnl.SelectedIndexChanged
        OwnerTest.SweepChnl = CType(cmbSweepChnl.SelectedIndex, clsIVTest.eChnlTypes)
        ValidateChannelSetting()
    End Sub

    ''' <summary>
    ''' Mirrors the sweep handler for the secondary channel, so changing either combo rechecks the
    ''' pair.
    ''' </summary>
    Private Sub cmbSecChnl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSecChnl.SelectedIndexChanged
        OwnerTest.SecChnl = CType(cmbSecChnl.SelectedIndex, clsIVTest.eChnlTypes)
        ValidateChannelSetting()
    End Sub

    ''' <summary>
    ''' Parsed as Short like txtAvg, so values outside the Int16 range raise an exception before the
    ''' owner is changed.
    ''' </summary>
    Private Sub txtLeftPts_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLeftPts.Leave
        OwnerTest.LeftPoints = Short.Parse(txtLeftPts.Text)
        txtLeftPts.Text = CStr(OwnerTest.LeftPoints)
    End Sub

    Private Sub txtRightPts_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRightPts.Leave
        OwnerTest.RightPoints = Short.Parse(txtRightPts.Text)
        txtRightPts.Text = CStr(OwnerTest.RightPoints)
    End Sub

    ''' <summary>
    ''' Parsed as Single; the box then shows the bias value the owner stored.
    ''' </summary>
    Private Sub txtSecBias_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSecBias.Leave
        OwnerTest.SecBias = Single.Parse(txtSecBias.Text)
        txtSecBias.Text = CStr(OwnerTest.SecBias)
    End Sub

End Class
