' Provides the settings panel for a noise test run at a bias current or voltage. Each control is
' tied to a field of OwnerTest, and the same control also sets up a ProEssentials plot of
' amplitude against the chosen axis. RunTimeInit must run before Load. It sets OwnerTest, and Load
' returns at once while OwnerTest is Nothing. Load rebuilds the channels, restores the stored
' parameters and fills the controls from them. The change and Leave handlers then write each edit
' back into the test. On disposal the parameters are stored again.
Option Strict Off
Option Explicit On

Public Class ucDCNoiseIB
    Inherits Quasi97.ucGenericTestForm

    Public OwnerTest As clsDCNoiseIBias
    Private Const ErrModID As String = "ucDCNoiseCV: "

    ''' <summary>
    ''' Toggles a result-definition editor on the first results tab. BringToFront moves the added
    ''' editor to index 0 of the collection, so the next call's RemoveAt(0) removes that editor and
    ''' leaves the original single control.
    ''' </summary>
    Private Sub CustomizeResults(ByVal sender As Object, ByVal e As EventArgs)
        With tbResults.TabPages(0).Controls
            If .Count = 1 Then
                Dim ucResultCustomer = New Quasi97.ucResultDefinition
                ucResultCustomer.ownerObj = OwnerTest.ResultDefs
                .Add(ucResultCustomer)
                .Item(1).Dock = DockStyle.Fill 'Makes UcResultCustomer to fill up the tabPage
                .Item(1).BringToFront()
            Else
                .RemoveAt(0)
            End If
        End With
    End Sub

    ''' <summary>
    ''' The CType cast fails when the pointer is not a clsDCNoiseIBias, and that error goes to
    ''' ExceptionHandler. In that case the graph and stats setup after it is skipped.
    ''' </summary>
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        Try
            MyBase.RunTimeInit(OwnerTestptr)
            MyBase.OwnerTestKey = OwnerTestptr.Key
            OwnerTest = CType(OwnerTestptr, clsDCNoiseIBias)

            OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions
            InitDefaultTestForm(pnlParameters)
            ' The handler is added on every call, so calling RunTimeInit twice would give the menu
            ' two identical items.
            contextMenuParams.Items.Add("Customize Results", Nothing, AddressOf CustomizeResults)
            Dim OC As Gigasoft.ProEssentials.Pesgo = MyBase.grfdata
            With OC
                .PeString.YAxisLabel = "Amplitude (uV)"
                .PeString.XAxisLabel = "Time (ms)"
                .PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Line
                .PePlot.PointSize = Gigasoft.ProEssentials.Enums.PointSize.Micro
                .PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
                .PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
                .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
                .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
                .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
                .PeGrid.Configure.AutoMinMaxPadding = 5
                .PeConfigure.PrepareImages = True
                .PeUserInterface.Cursor.PromptTracking = True
                .PeUserInterface.Cursor.PromptStyle = Gigasoft.ProEssentials.Enums.CursorPromptStyle.XYValues
                .PeData.SubsetByPoint = True
                .PeData.NullDataValueX = 0
                ' Y values equal to -1e9 are treated as missing points and are not drawn.
                .PeData.NullDataValue = -1000000000.0
                ' The plot starts with a single point in a single subset.
                .PeData.Points = 1
                .PeData.Subsets = 1
                .PePlot.Option.CurveGranularity = Gigasoft.ProEssentials.Enums.CurveGranularity.Medium
                .PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None
                .PeLegend.SubsetsToLegend(0) = -1
                ' Rebuilds the chart image so the settings above take effect before it is
                ' repainted.
                .PeFunction.ReinitializeResetImage()
                .Invalidate()
            End With
            ' Runs after StatsToHide is set a few lines above, so the grid hides the columns
            ' chosen in the export options.
            Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
        Catch ex As Exception
            ExceptionHandler("RunTimeInit", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Moves paramMenu from the form into the upper pane and sizes both splitters from the panel's
    ''' minimum scroll size plus margin. For example, with pnlMain 1000 wide, a minimum width of 300
    ''' and margins of 3 on each side, the splitter goes to 694. Without a panel, the parameter grid
    ''' is bound to the test's parameter collection instead.
    ''' </summary>
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Panel = Nothing)
        If Not paramMenu Is Nothing Then
            With pnlParamResult.Panel1
                'First clear the control
                Do While .Controls.Count > 0
                    .Controls.RemoveAt(0)
                Loop
                Me.Controls.Remove(paramMenu)
                .Controls.Add(paramMenu)
                pnlMain.Dock = DockStyle.Fill
                pnlParamResult.SplitterDistance = paramMenu.AutoScrollMinSize.Height + paramMenu.Margin.Size.Height
                pnlMain.SplitterDistance = pnlMain.Width - (paramMenu.AutoScrollMinSize.Width + paramMenu.Margin.Size.Width)
                paramMenu.Dock = DockStyle.Fill
                .AutoScroll = True
            End With
        Else
            grdTestParam.DataSource = OwnerTest.colParameters
        End If
    End Sub

    ''' <summary>
    ''' The combo index is used directly as the device type, so the item order must match
    ''' ChannelTypes.
    ''' </summary>
    Private Sub cmbDevice_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDevice.SelectedIndexChanged
        OwnerTest.DeviceType = cmbDevice.SelectedIndex
    End Sub

    Private Sub cmbMeasRange_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMeasRange.SelectedIndexChanged
        ' Stores the number shown in the item text, not the index, so MeasureRange always equals
        ' one of the listed ranges.
        OwnerTest.MeasureRange = Single.Parse(cmbMeasRange.Text)
    End Sub

    Private Sub cmbXAxis_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbXAxis.SelectedIndexChanged
        OwnerTest.XAxis = cmbXAxis.SelectedIndex
        ' Keeps the axis title in step with the chosen axis.
        grfdata.PeString.XAxisLabel = OwnerTest.XAxisString(OwnerTest.XAxis)
    End Sub

    Private Sub cmbYAxis_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbYAxis.SelectedIndexChanged
        OwnerTest.YAxis = cmbYAxis.SelectedIndex
        ' For example, a units string of "uV" gives "Amplitude (uV)", the same title RunTimeInit
        ' sets.
        grfdata.PeString.YAxisLabel = "Amplitude (" & OwnerTest.YAxisUnitsStr(OwnerTest.YAxis) & ")"
    End Sub

    Private Sub btnStress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        ' The button shows as checked when any stress item is enabled after the form is used.
        btnStress.Checked = OwnerTest.Stress.HasEnabledStressItems
    End Sub

    ''' <summary>
    ''' Titles the graph as TestID.UserName. Load stores this routine in Activate so the base form
    ''' can refresh the title later.
    ''' </summary>
    Private Sub myActivate()
        If OwnerTest Is Nothing = False Then
            grfdata.PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
        End If
    End Sub

    Private Sub ucDCNoiseIB_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        If OwnerTest Is Nothing = False Then
            ' Saves the edited values before the reference is dropped. Clearing OwnerTest stops
            ' the Activate routine from using a disposed test.
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub

    Private Sub frmDCNoiseIBias_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            Dim curItem As Integer
            Dim retIndex As Integer

            If OwnerTest Is Nothing Then Return
            ' The channels are rebuilt first, so the device list below reflects the current
            ' configuration.
            OwnerTest.RebuildChannels()

            cmbDevice.Items.Clear()
            For Each deviceType As String In OwnerTest.ChannelTypes
                cmbDevice.Items.Add(deviceType)
            Next

            btnStress.Checked = OwnerTest.Stress.HasEnabledStressItems

            lblCapDiscardSamples.Visible = GEnableFieldPattern
            txtDiscardSamples.Visible = GEnableFieldPattern
            If GEnableFieldPattern = False Then
                ' The last X axis item is dropped before SelectedIndex is set, so a stored Field
                ' axis is not in the list; the combo is then left unselected and XAxis kept.
                cmbXAxis.Items.RemoveAt(cmbXAxis.Items.Count - 1)
            End If
            ' The parameters are restored only after the X axis list is trimmed and before any
            ' control is filled. Setting SelectedIndex below fires the change handlers, which
            ' write the restored values back to the test.
            OwnerTest.RestoreParameters()

            txtIBias.Text = OwnerTest.iBias
            txtDiscardSamples.Text = OwnerTest.DiscardSamples
            txtSamples.Text = OwnerTest.Samples
            txtSampleTime.Text = OwnerTest.SampleTime
            txtField.Text = OwnerTest.Field
            txtFirstPtDelay.Text = Math.Round(OwnerTest.FirstPtDelay, 2)
            If OwnerTest.XAxis < cmbXAxis.Items.Count Then cmbXAxis.SelectedIndex = OwnerTest.XAxis
            cmbYAxis.SelectedIndex = OwnerTest.YAxis
            chkRunStressAfterDevSelect.Checked = OwnerTest.StressAfterDeviceSelect
            cmbChnl.SelectedIndex = OwnerTest.MRChan

            ' Keeps the last item whose value is at least MeasureRange, or 0 if none qualifies.
            ' With items 1, 10 and 100 and a stored 5, index 2 is chosen. The combo handler then
            ' replaces 5 with 100.
            For curItem = 0 To cmbMeasRange.Items.Count - 1
                If OwnerTest.MeasureRange <= myVal(cmbMeasRange.Items(curItem).ToString) Then retIndex = curItem
            Next
            cmbMeasRange.SelectedIndex = retIndex
            txtVBias.Text = OwnerTest.VBias.ToString("F1")
            chkBridgeMeasure.Checked = OwnerTest.BridgeCircuit

            ' A stored device index beyond the current list leaves the combo unselected and
            ' DeviceType unchanged.
            If OwnerTest.DeviceType < cmbDevice.Items.Count Then
                cmbDevice.SelectedIndex = OwnerTest.DeviceType
            Else
                MyMesgBox("[ucDCNoiseCV: ] Device is not available in current configuration.", MessageBoxButtons.OK, "MagneticSensor", MessageBoxIcon.Asterisk)
            End If
            ' Called directly because setting Checked above raises CheckedChanged only when the
            ' value actually changes.
            enableBiasInput()

            Activate = AddressOf myActivate
            myActivate()
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub


    ''' <summary>
    ''' Bridge mode takes a voltage bias and otherwise a current bias, so only one of the two inputs
    ''' is enabled at a time.
    ''' </summary>
    Private Sub enableBiasInput()
        lblVBias.Enabled = OwnerTest.BridgeCircuit
        txtVBias.Enabled = OwnerTest.BridgeCircuit
        txtIBias.Enabled = Not OwnerTest.BridgeCircuit
        lblIBias.Enabled = Not OwnerTest.BridgeCircuit
    End Sub

    Private Sub txtDiscardSamples_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDiscardSamples.Leave
        ' Text that is not a whole number from -32768 to 32767 stores 0.
        Short.TryParse(txtDiscardSamples.Text, OwnerTest.DiscardSamples)
        txtDiscardSamples.Text = OwnerTest.DiscardSamples
    End Sub

    Private Sub txtField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtField.Leave
        ' The text is assigned as it stands and then read back, so the box shows the value as the
        ' test field holds it.
        OwnerTest.Field = txtField.Text
        txtField.Text = OwnerTest.Field
    End Sub

    Private Sub txtFirstPtDelay_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFirstPtDelay.Leave
        ' Text that does not parse stores 0. After leaving, the box shows the full value instead
        ' of the two-decimal rounding used by Load.
        Single.TryParse(txtFirstPtDelay.Text, OwnerTest.FirstPtDelay)
        txtFirstPtDelay.Text = OwnerTest.FirstPtDelay
    End Sub

    Private Sub txtSamples_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSamples.Leave
        ' Text that does not parse as an integer stores 0 samples.
        Integer.TryParse(txtSamples.Text, OwnerTest.Samples)
        txtSamples.Text = OwnerTest.Samples
    End Sub

    Private Sub txtSampleTime_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSampleTime.Leave
        Single.TryParse(txtSampleTime.Text, OwnerTest.SampleTime)
        txtSampleTime.Text = OwnerTest.SampleTime
    End Sub

    Private Sub txtiBias_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtIBias.Leave
        ' Text that does not parse stores 0 as the bias current.
        Single.TryParse(txtIBias.Text, OwnerTest.iBias)
        txtIBias.Text = OwnerTest.iBias
    End Sub

    Private Sub chkRunStressAfterDevSelect_CheckedChanged(sender As Object, e As EventArgs) Handles chkRunStressAfterDevSelect.CheckedChanged
        OwnerTest.StressAfterDeviceSelect = chkRunStressAfterDevSelect.Checked
    End Sub

    Private Sub chkBridgeMeasure_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkBridgeMeasure.CheckedChanged
        OwnerTest.BridgeCircuit = chkBridgeMeasure.Checked
        enableBiasInput()
    End Sub

    Private Sub txtVBias_Leave(sender As Object, e As System.EventArgs) Handles txtVBias.Leave
        ' Text that does not parse stores 0. The box shows one decimal, for example 2.04 displays
        ' as "2.0", while the field keeps the full value.
        Single.TryParse(txtVBias.Text, OwnerTest.VBias)
        txtVBias.Text = OwnerTest.VBias.ToString("F1")
    End Sub

    Private Sub cmbChnl_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbChnl.SelectedIndexChanged
        OwnerTest.MRChan = cmbChnl.SelectedIndex
        ' Reads MRChan back so the combo shows the channel the test actually kept.
        cmbChnl.SelectedIndex = OwnerTest.MRChan
    End Sub
End Class
