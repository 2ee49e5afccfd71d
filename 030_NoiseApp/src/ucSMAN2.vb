' Edits the parameters of a clsSMAN2 noise test and shows its noise-versus-field graph.
' RunTimeInit must run first: it binds OwnerTest, moves pnlParams into the split panel, adds the
' Customize Results menu item and sets up the graph. Load then restores the test's stored
' parameters, copies them into the controls, and points the Activate delegate at myActivate so
' later reactivation refreshes the title, preconditioning icon, gain and legacy-mode state. Each
' edit handler writes its control's value into OwnerTest, and most text boxes then show the value
' read back. Disposal stores the parameters.
Option Strict Off
Option Explicit On

Friend Class ucSMAN2
    Inherits Quasi97.ucGenericTestForm
    'This object
    Public OwnerTest As NoiseApp.clsSMAN2

    ''' <summary>
    ''' Prefix passed to ExceptionHandler to tag errors from this control.
    ''' </summary>
    Private Const ErrModID As String = "usSMAN2:"

    ''' <summary>
    ''' Toggles a result-definition editor on the first results tab. Add appends the new control at
    ''' index 1, and BringToFront then moves it to index 0. That is why the next call, which finds
    ''' two controls, removes it with RemoveAt(0) and leaves the single original control.
    ''' </summary>
    Private Sub CustomizeResults(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ctrls As Windows.Forms.Control.ControlCollection = tbResults.TabPages.Item(0).Controls

        If ctrls.Count = 1 Then 'add form
            Dim ucResDef As Quasi97.ucResultDefinition = New Quasi97.ucResultDefinition
            ucResDef.ownerObj = OwnerTest.ResDef
            ctrls.Add(ucResDef)
            ctrls.Item(1).Dock = DockStyle.Fill
            ' Make it visible
            ctrls.Item(1).BringToFront()
        Else 'remove
            ctrls.RemoveAt(0)
        End If

        ctrls = Nothing

    End Sub

    Private Sub btnPreConditioning_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPreConditioning.Click
        OwnerTest.PreConditioning.ShowForm()
        ' The image is checked when any stress item is enabled after the dialog closes, otherwise
        ' unchecked.
        btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
    End Sub

    Private Sub chkBiasOnDuringWrite_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBiasOnDuringWrite.CheckedChanged
        OwnerTest.BiasOnDuringWrite = chkBiasOnDuringWrite.Checked
        ' Reads the value back so the box shows what the test holds; if that differs, setting
        ' Checked raises this handler once more with the stored value.
        chkBiasOnDuringWrite.Checked = OwnerTest.BiasOnDuringWrite
    End Sub

    Private Sub chkEnaEarlyAbort_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnaEarlyAbort.CheckedChanged
        OwnerTest.EnaEarlyAbort = chkEnaEarlyAbort.Checked
    End Sub

    Private Sub chkEnaInitThr_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnaInitThr.CheckedChanged
        OwnerTest.EnaInitThr = chkEnaInitThr.Checked
    End Sub

    Private Sub chkFixedField_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFixedField.CheckedChanged
        Dim b As Boolean
        b = chkFixedField.Checked

        ' While fixed field is on, the To and Inc boxes are disabled; their values stay on the
        ' test.
        OwnerTest.EnableFixedField = b
        'Enable/disable To and Inc fields
        txtToField.Enabled = Not b
        txtIncField.Enabled = Not b
    End Sub

    Private Sub chkLegacyMode_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLegacyMode.CheckedChanged
        ' Legacy mode is the inverse of UseAllCycles. The test is written only while the box is
        ' enabled, so the forced True that RefreshThreshEnable sets on a disabled box never
        ' reaches UseAllCycles.
        If chkLegacyMode.Enabled Then
            OwnerTest.UseAllCycles = Not chkLegacyMode.Checked
        End If
        RefreshThreshEnable()
    End Sub

    ''' <summary>
    ''' Setting Checked raises chkLegacyMode_CheckStateChanged only when the value changes, and that
    ''' handler calls back here; the second pass sets the same value, so the recursion stops. The
    ''' threshold box and its label are enabled only in legacy mode.
    ''' </summary>
    Private Sub RefreshThreshEnable()
        If Not chkLegacyMode.Enabled Then
            chkLegacyMode.Checked = True
        Else
            chkLegacyMode.Checked = Not OwnerTest.UseAllCycles 'set the inverted value
        End If
        txtThreshold.Enabled = chkLegacyMode.Checked
        lblInitThr.Enabled = txtThreshold.Enabled
    End Sub

    Private Sub chkNoWrite_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNoWrite.CheckedChanged
        OwnerTest.NoWrite = chkNoWrite.Checked
    End Sub

    Private Sub cmbFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFilter.SelectedIndexChanged
        ' When nothing is selected, SelectedIndex is -1, so UnivFilter becomes -1.
        OwnerTest.UnivFilter = CShort(cmbFilter.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Refreshes the state that can change while the form is hidden; any exception is reported
    ''' through ExceptionHandler rather than thrown.
    ''' </summary>
    Public Sub myActivate()
        Try
            With Me
                .Text = OwnerTest.TestID & "." & OwnerTest.UserName
                btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
                'update Gain
                lblPreampGainVal.Text = Popcrn.PreampRdxRdyGain
                'enable legacy mode in if Sampling rate 320
                chkLegacyMode.Enabled = Not (QST.Popcorn2Parameters.SamplingRate = 160)
                ' Must follow the Enabled update, so a disabled box is forced to checked.
                RefreshThreshEnable()
            End With
        Catch ex As Exception
            ExceptionHandler("Activate", ex, ErrModID)
        End Try
    End Sub

    Private Sub ucSMAN2_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Disposed
        ' The Nothing check covers disposal when RunTimeInit never ran; parameters are stored
        ' before the reference is dropped.
        If Not OwnerTest Is Nothing Then
            'Form may not be saved on Form_Closed, so force so saving when the user recalls it here by 
            'clicking on test form from treeview or another form 
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub

    Private Sub frmSMAN2_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            ' The combo must be filled before SelectedIndex is assigned below, and
            ' RestoreParameters must run before the properties are read.
            InitFilterCMB(cmbFilter)
            'Init the param controls with the values hold by the test
            OwnerTest.RestoreParameters()
            cmbFilter.SelectedIndex = OwnerTest.UnivFilter
            txtCycles.Text = CStr(OwnerTest.Cycles)
            txtWriteDuration.Text = CStr(OwnerTest.WriteDuration)
            txtDelayDuration.Text = CStr(OwnerTest.DelayDuration)
            txtReadDuration.Text = CStr(OwnerTest.ReadDuration)
            txtWriteCurrent.Text = CStr(OwnerTest.WriteCurrent)
            txtFreq.Text = CStr(OwnerTest.Frequency)
            txtFromField.Text = CStr(OwnerTest.FromField)
            txtToField.Text = CStr(OwnerTest.ToField)
            txtIncField.Text = CStr(OwnerTest.IncField)
            txtThreshold.Text = CStr(OwnerTest.Threshold)
            txtEarlyAbortVal.Text = CStr(OwnerTest.EarlyAbortVal)
            ' Each assignment here raises its CheckedChanged handler, which writes the same value
            ' back to the test. Enabled is set only below, so this handler writes UseAllCycles
            ' here only if the box is already enabled.
            chkLegacyMode.Checked = CBool(IIf(OwnerTest.LegacyMode, 1, 0))
            chkNoWrite.Checked = CBool(IIf(OwnerTest.NoWrite, 1, 0))
            chkBiasOnDuringWrite.Checked = CBool(IIf(OwnerTest.BiasOnDuringWrite, 1, 0))
            chkEnaInitThr.Checked = CBool(IIf(OwnerTest.EnaInitThr, 1, 0))
            chkFixedField.Checked = CBool(IIf(OwnerTest.EnableFixedField, 1, 0))
            chkEnaEarlyAbort.Checked = CBool(IIf(OwnerTest.EnaEarlyAbort, 1, 0))
            'enable legacy mode in if Sampling rate 320
            chkLegacyMode.Enabled = Not (QST.Popcorn2Parameters.SamplingRate = 160)
            RefreshThreshEnable()
            'update Gain
            lblPreampGainVal.Text = Popcrn.PreampRdxRdyGain
            RefreshThreshEnable()

            ' The bias checkbox is usable only when the hardware check returns True.
            chkBiasOnDuringWrite.Enabled = hdwBiasOFFDuringWriteSupport()

            ' Lets code holding the Activate delegate refresh the form later; it is also called
            ' once now.
            Activate = AddressOf myActivate
            myActivate()
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    Private Sub txtThreshold_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtThreshold.LostFocus
        ' Val takes the leading number and gives 0 for non-numeric text, so "12abc" becomes 12 and
        ' "abc" becomes 0. The read-back reformats the box to the stored value. The other text-box
        ' handlers follow the same pattern.
        OwnerTest.Threshold = CSng(Val(txtThreshold.Text))
        txtThreshold.Text = CStr(OwnerTest.Threshold)
    End Sub

    Private Sub txtWriteDuration_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWriteDuration.LostFocus
        OwnerTest.WriteDuration = CSng(Val(txtWriteDuration.Text))
        txtWriteDuration.Text = CStr(OwnerTest.WriteDuration)
    End Sub

    Private Sub txtDelayDuration_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDelayDuration.LostFocus
        OwnerTest.DelayDuration = CSng(Val(txtDelayDuration.Text))
        txtDelayDuration.Text = CStr(OwnerTest.DelayDuration)
    End Sub

    Private Sub txtFreq_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFreq.LostFocus
        OwnerTest.Frequency = CSng(Val(txtFreq.Text))
        txtFreq.Text = CStr(OwnerTest.Frequency)
    End Sub

    Private Sub txtReadDuration_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReadDuration.LostFocus
        OwnerTest.ReadDuration = CSng(Val(txtReadDuration.Text))
        txtReadDuration.Text = CStr(OwnerTest.ReadDuration)
        ' The write-duration box is refreshed too, so any change to WriteDuration made by setting
        ' ReadDuration shows up.
        txtWriteDuration.Text = CStr(OwnerTest.WriteDuration)
    End Sub

    Private Sub txtWriteCurrent_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWriteCurrent.LostFocus
        OwnerTest.WriteCurrent = CSng(Val(txtWriteCurrent.Text))
        txtWriteCurrent.Text = CStr(OwnerTest.WriteCurrent)
    End Sub

    Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.LostFocus
        Try
            ' Val returns a Double. CInt rounds half to even, so "2.5" becomes 2, and raises
            ' OverflowException outside the Int32 range, for example "3000000000". In that case
            ' Cycles keeps its old value and the box below shows it again.
            OwnerTest.Cycles = CInt(Val(txtCycles.Text))
        Catch ex As OverflowException
            ExceptionHandler("txtCycles_Leave", ex, ErrModID)
        End Try
        txtCycles.Text = CStr(OwnerTest.Cycles)
    End Sub

    Private Sub txtEarlyAbortVal_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEarlyAbortVal.LostFocus
        OwnerTest.EarlyAbortVal = CSng(Val(txtEarlyAbortVal.Text))
        txtEarlyAbortVal.Text = CStr(OwnerTest.EarlyAbortVal)
    End Sub

    Private Sub txtFromField_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtFromField.LostFocus
        OwnerTest.FromField = CSng(Val(txtFromField.Text))
        txtFromField.Text = CStr(OwnerTest.FromField)
    End Sub

    Private Sub txtIncField_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtIncField.LostFocus
        OwnerTest.IncField = CSng(Val(txtIncField.Text))
        txtIncField.Text = CStr(OwnerTest.IncField)
    End Sub

    Private Sub txtToField_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtToField.LostFocus
        OwnerTest.ToField = CSng(Val(txtToField.Text))
        txtToField.Text = CStr(OwnerTest.ToField)
    End Sub

    ''' <summary>
    ''' Order matters here: the base is initialised, the key is copied, and the pointer is cast,
    ''' which throws if the test is not a clsSMAN2. All of this happens before any use of OwnerTest.
    ''' </summary>
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        OwnerTest = CType(OwnerTestptr, NoiseApp.clsSMAN2)
        OwnerTestptr.StatsToHide = QST.OptionsParameters.ExportStatsFromOptions

        ' Moves the parameter panel into the split container; see InitDefaultTestForm.
        InitDefaultTestForm(pnlParams)


        'Just retrieve the param&result ToolStrip
        contextMenuParams.Items.Add("Customize Results", Nothing, AddressOf CustomizeResults)

        ' Graph setup: automatic scaling on both axes, zoom in both directions, and three legend
        ' entries coloured from test series 1 to 3.
        With grfdata
            .PeString.YAxisLabel = "Noise (uV)"
            .PeString.XAxisLabel = "Field (Oe)"
            Dim clr As System.Drawing.Color
            Dim LineType As Integer
            OwnerTest.GetSeriesColor(1, 1, clr, LineType)
            .PePlot.Method = CType(8, Gigasoft.ProEssentials.Enums.SGraphPlottingMethod)
            .PePlot.MethodII = CType(8, Gigasoft.ProEssentials.Enums.SGraphPlottingMethodII)
            .PePlot.PointSize = Gigasoft.ProEssentials.Enums.PointSize.Micro
            'turn off manual scaling
            .PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
            .PeGrid.Configure.AutoMinMaxPadding = 5
            .PeConfigure.PrepareImages = True
            .PeString.MultiBottomTitles(0) = "||Patent #6943545"
            .PeData.SubsetByPoint = True
            ' X values of -9999 and Y values of 0 are treated as missing points and not plotted.
            .PeData.NullDataValueX = -9999
            .PeData.NullDataValue = 0
            .PeLegend.AnnotationText(0) = "Noise Amp"
            OwnerTest.GetSeriesColor(1, 1, clr, LineType)
            ' Each legend entry takes its colour and line type from GetSeriesColor(1, n), with
            ' entry 0 using series 1, entry 1 series 2 and entry 2 series 3.
            .PeLegend.AnnotationColor(0) = clr
            .PeLegend.AnnotationType(0) = LineType
            .PeLegend.AnnotationText(1) = "Noise RMS"
            OwnerTest.GetSeriesColor(1, 2, clr, LineType)
            .PeLegend.AnnotationColor(1) = clr
            .PeLegend.AnnotationType(1) = LineType
            .PeLegend.AnnotationText(2) = "Max Noise Amp"
            OwnerTest.GetSeriesColor(1, 3, clr, LineType)
            .PeLegend.AnnotationColor(2) = clr
            .PeLegend.AnnotationType(2) = LineType
            .PeAnnotation.Show = True
            .PePlot.Option.CurveGranularity = CType(1, Gigasoft.ProEssentials.Enums.CurveGranularity)
            .PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None
            'General
            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
            .PeLegend.SubsetsToLegend(0) = -1
            'Call ProEssentials to render the graph
            .PeFunction.ReinitializeResetImage()
            .Invalidate()
            ' Hides the statistic columns chosen in the options.
            Quasi97.clsQSTTestNET.RefreshStatColumns(Me.grdStats, OwnerTest.StatsToHide)
        End With

    End Sub

    ''' <summary>
    ''' With a panel given, Panel1 is emptied and the panel is moved off the form into it, then the
    ''' splitters are sized from its MinimumSize. Without one, the parameter grid is bound to the
    ''' test's parameter collection.
    ''' </summary>
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Control = Nothing)
        'Store the stat panel and paramMenu object
        If paramMenu IsNot Nothing Then
            'Just retrieve the param&result ToolStrip
            With pnlParamResult.Panel1
                While .Controls.Count > 0
                    .Controls.RemoveAt(0)
                End While

                ' Detaches the panel from the form so its only parent is Panel1.
                Me.Controls.Remove(paramMenu)

                .Controls.Add(paramMenu)


                pnlMain.Dock = DockStyle.Fill
                ' Controls(0) is paramMenu, since Panel1 was emptied first. For example, with a
                ' MinimumSize of 300x400 and pnlMain 1000 wide, the top split is 400 and pnlMain's
                ' splitter goes to 700, leaving 300 pixels for the parameters.
                pnlParamResult.SplitterDistance = .Controls(0).MinimumSize.Height
                pnlMain.SplitterDistance = pnlMain.Width - .Controls(0).MinimumSize.Width
                paramMenu.Dock = System.Windows.Forms.DockStyle.Fill

                ' Lets the user scroll when the panel is smaller than the parameter controls.
                .AutoScroll = True 'to allow user to scroll down 
            End With
        Else
            grdTestParam.DataSource = OwnerTest.colParameters
        End If
    End Sub

End Class
