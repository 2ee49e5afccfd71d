' A WinForms user control for editing the parameters of a clsTransverseVBias test, which also sets
' up a ProEssentials graph with "Foward" and "Reverse" legend entries. RunTimeInit must run before
' Load, because Load does nothing while OwnerTest is Nothing. Load rebuilds the device channels
' and restores the stored parameters, then copies them into the controls. After that, the Leave,
' Click and change handlers write each edit back into OwnerTest, and Dispose stores the parameters
' again. XYPlaneEnb and XYAngleEnb keep the side-field controls consistent with EnbSideField,
' XYAngle and any enabled "QPS Splitter" preconditioning items.
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums

Public Class ucTransvVB
    Inherits Quasi97.ucGenericTestForm

    ''' <summary>
    ''' Prefix passed to ExceptionHandler together with the name of the failing method.
    ''' </summary>
    Private Const ErrModID As String = "frmTransverseVBias: "
    Public OwnerTest As clsTransverseVBias
    ''' <summary>
    ''' Declared WithEvents so that ucResultDefinition_Disposed runs when the editor is disposed; it
    ''' holds Nothing whenever no result editor is shown.
    ''' </summary>
    Private WithEvents resDef As ucResultDefinition
    ''' <summary>
    ''' Holds the designer text of lblXYOffsFld, captured in Load before XYAngleEnb first adds an "X
    ''' " or "Y " prefix to it.
    ''' </summary>
    Private m_orgXYAngLbl As String

    'called when the parent set control is disposed.
    Private Sub ucResultDefinition_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles resDef.Disposed
        ' Once the result editor closes, the button shows whether non-default results are chosen,
        ' and the result names are registered again so the test uses the edited selection.
        cmdDefineResults.Checked = Not OwnerTest.ResultDefs.DefaultSelected
        OwnerTest.ResultDefs.RegisterResults(OwnerTest.colResultNames)
        resDef = Nothing
    End Sub

    'called by sub Activate to invoke custom data result selection
    Private Sub CustomizeResults(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Works as a toggle. When the first results tab holds a single control, the editor is
        ' added, and BringToFront moves it to index 0 of the collection. Otherwise the control at
        ' index 0, which is then the editor, is removed.
        With tbResults.TabPages.Item(0).Controls
            If .Count = 1 Then
                resDef = New ucResultDefinition
                resDef.ownerObj = OwnerTest.ResultDefs
                .Add(resDef)
                .Item(1).Dock = DockStyle.Fill
                .Item(1).BringToFront()
            Else
                .RemoveAt(0)
                ' Disposing the editor raises ucResultDefinition_Disposed above, which refreshes
                ' cmdDefineResults and re-registers the results.
                If Not resDef Is Nothing Then resDef.Dispose()
                resDef = Nothing
            End If
        End With
    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        Dim seriesColor As Color
        Dim seriesType As Integer
        Try
            ' The base class runs first, and OwnerTestKey is copied from the test before this
            ' control keeps its own typed reference.
            MyBase.RunTimeInit(OwnerTestptr)
            OwnerTestKey = OwnerTestptr.Key
            OwnerTest = OwnerTestptr 'Grab reference domain object 
            ' The statistics that the options mark as hidden are stored on the test and applied to
            ' grdStats at the end of this method.
            OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions()
            ' Passing pnlParameters makes InitDefaultTestForm replace the default parameter area
            ' with this panel instead of binding grdTestParam.
            InitDefaultTestForm(pnlParameters)
            ' The menu entry calls the same toggle as cmdDefineResults. Its checked state is
            ' updated later by the editor's Disposed handler.
            contextMenuParams.Items.Add("Customize Results", Nothing, AddressOf CustomizeResults)

            With grfdata
                ' X AXIS SCALING/DIVISIONS & COLORS
                .PeString.YAxisLabel = "Amplitude"
                .PeString.XAxisLabel = "Field (Oe)"
                .PePlot.Method = SGraphPlottingMethod.Line
                .PePlot.MethodII = SGraphPlottingMethodII.None
                .PePlot.PointSize = PointSize.Micro
                .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None
                .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
                .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
                .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
                .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
                .PeGrid.Configure.AutoMinMaxPadding = 1
                .PeConfigure.PrepareImages = True
                .PeUserInterface.Cursor.PromptTracking = True
                .PeUserInterface.Cursor.PromptStyle = CursorPromptStyle.XYValues
                .PeData.SubsetByPoint = True
                .PeData.NullDataValueX = 0
                ' With SubsetByPoint set and these null values, the series starts with a single
                ' point in one subset until data arrives.
                .PeData.NullDataValue = -1.0E+10
                .PeData.Points = 1
                ' 1 SUBSETS OF DATA
                .PeData.Subsets = 1
                .PeLegend.AnnotationText(0) = "Foward"
                ' GetSeriesColor fills seriesColor and seriesType for the forward entry, and the
                ' second call at 75 refills them for the reverse entry.
                OwnerTest.GetSeriesColor(1, 1, seriesColor, seriesType)
                .PeLegend.AnnotationColor(0) = seriesColor
                .PeLegend.AnnotationType(0) = seriesType
                .PeLegend.AnnotationText(1) = "Reverse"
                OwnerTest.GetSeriesColor(1, 2, seriesColor, seriesType)
                .PeLegend.AnnotationColor(1) = seriesColor
                .PeLegend.AnnotationType(1) = seriesType
                ' Start with annotation turned on
                .PeAnnotation.Show = True
                .PePlot.Option.CurveGranularity = CurveGranularity.Medium
                .PePlot.DataShadows = DataShadows.None
                .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
                .PeLegend.SubsetsToLegend(0) = -1
                ' ReinitializeResetImage applies the property changes above before Invalidate
                ' repaints the chart.
                .PeFunction.ReinitializeResetImage()
                .Invalidate()
            End With
            Call Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)

        Catch ex As Exception
            ' Errors are reported but not rethrown, so a failure partway through leaves the graph
            ' only partly configured.
            Call ExceptionHandler("RunTimeInit", ex, ErrModID)
        End Try

    End Sub
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Panel = Nothing)
        ' Without a panel, the default parameter grid is simply bound to the test's parameter
        ' collection.
        If paramMenu Is Nothing Then
            grdTestParam.DataSource = OwnerTest.colParameters
            Return
        End If
        'assign a docking position for the provided object
        'the provided object is responsible for disposing itself
        With pnlParamResult.Panel1
            'assume the incoming object is meant to replace default forms
            'so remove all current controls.
            Do While .Controls.Count > 0
                ' Removes every current control from Panel1 without disposing it, so that only the
                ' incoming panel remains.
                .Controls.RemoveAt(0)
            Loop

            'gives this panel control to the right object
            Me.Controls.Remove(paramMenu)
            .Controls.Add(paramMenu)

            'set the docking position of both the incoming
            'object and the container that holds it
            pnlMain.Dock = DockStyle.Fill
            ' The splitters are sized from the panel's AutoScrollMinSize plus its total margin.
            ' For example, with a 300x200 minimum size and a margin of 3 on each side, the top
            ' split becomes 200+6=206. With pnlMain 1000 wide, the splitter is placed at
            ' 1000-306=694.
            pnlParamResult.SplitterDistance = paramMenu.AutoScrollMinSize.Height + paramMenu.Margin.Size.Height
            pnlMain.SplitterDistance = pnlMain.Width - (paramMenu.AutoScrollMinSize.Width + paramMenu.Margin.Size.Width)
            paramMenu.Dock = DockStyle.Fill

            'incoming object handles configuring its own scrolling
            .AutoScroll = True
        End With
    End Sub

    Private Sub XYPlaneEnb()
        ' The angle input is usable only while the side field is enabled, and XYAngleEnb then
        ' decides whether the offset input is usable.
        lblXYAngle.Enabled = OwnerTest.EnbSideField
        txtXYAngle.Enabled = lblXYAngle.Enabled
        Call XYAngleEnb()
        ' A side field cannot be combined with enabled splitter preconditioning. The field is
        ' switched off and this method runs again, and that second pass stops because EnbSideField
        ' is now False. Setting Checked can also raise chkXYOffsFld_CheckedChanged, which writes
        ' False and runs this method once more.
        If OwnerTest.EnbSideField AndAlso CheckPrecondEnbItem(OwnerTest.Precond, "QPS Splitter") Then
            MyMesgBox("Some splitter preconditioning items are enabled. '" & chkXYOffsFld.Text & "' is disabled.", MessageBoxButtons.OK, "MagneticSensor", MessageBoxIcon.Information)
            OwnerTest.EnbSideField = False
            chkXYOffsFld.Checked = OwnerTest.EnbSideField
            Call XYPlaneEnb()
        End If
    End Sub
    Private Sub XYAngleEnb()
        ' The XY offset can be edited only at exactly 0 or 90 degrees. At 0 the label reads "Y "
        ' plus the original text, and at 90 it reads "X ". At 45 the offset is disabled and the
        ' original label is restored.
        Dim b As Boolean = lblXYAngle.Enabled AndAlso (OwnerTest.XYAngle = 0 OrElse OwnerTest.XYAngle = 90)
        lblXYOffsFld.Enabled = b
        txtXYOffsFld.Enabled = b
        If b Then
            lblXYOffsFld.Text = IIf(OwnerTest.XYAngle = 0, "Y ", "X ") & m_orgXYAngLbl
        Else
            lblXYOffsFld.Text = m_orgXYAngLbl
        End If
    End Sub
    Private Sub btnStress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        ' After the stress form is shown, the button shows whether any stress item is enabled.
        btnStress.Checked = OwnerTest.Stress.HasEnabledStressItems()
    End Sub
    Private Sub cmbAmpUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAmpUnits.SelectedIndexChanged
        OwnerTest.AmpUnits = cmbAmpUnits.SelectedIndex
        ' Load sets the same unit-qualified label; RunTimeInit sets only "Amplitude".
        grfdata.PeString.YAxisLabel = "Amplitude (" & OwnerTest.AmpUnitStr(OwnerTest.AmpUnits) & ")"
    End Sub
    Private Sub cmbCycleCharting_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbCycleCharting.SelectedIndexChanged
        OwnerTest.ChartOption = cmbCycleCharting.SelectedIndex
    End Sub
    Private Sub cmbDevice_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDevice.SelectedIndexChanged
        OwnerTest.DeviceType = cmbDevice.SelectedIndex
    End Sub
    Private Sub cmbMeasRange_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMeasRange.SelectedIndexChanged
        ' The items are the numeric strings added by PopulateMeasRangeEtc, and the parsed value
        ' becomes the range.
        OwnerTest.MeasureRange = Single.Parse(cmbMeasRange.Text)
    End Sub

    Private Sub cmdDefineResults_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefineResults.Click
        Call CustomizeResults(Nothing, New System.EventArgs)
        ' The button state and result registration are updated as soon as the editor is toggled,
        ' and again by the Disposed handler when it closes.
        cmdDefineResults.Checked = Not OwnerTest.ResultDefs.DefaultSelected()
        OwnerTest.ResultDefs.RegisterResults(OwnerTest.colResultNames)
    End Sub
    Private Sub cmdPrecond_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrecond.Click
        OwnerTest.Precond.ShowForm()
        cmdPrecond.Checked = OwnerTest.Precond.HasEnabledStressItems()
        ' Enabling preconditioning may conflict with an active side field, so XYPlaneEnb re-checks
        ' and may switch the field off.
        If cmdPrecond.Checked Then Call XYPlaneEnb()
    End Sub

    Private Sub myActivate()
        If Not OwnerTest Is Nothing Then
            ' Refreshes the graph title from the current test ID and user name. Load also stores
            ' this method in Activate.
            grfdata.PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
        End If
    End Sub

    Private Sub ucTransvVB_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Persists the parameters before the reference is released.
        OwnerTest.StoreParameters()
        OwnerTest = Nothing
    End Sub

    Private Sub frmTransverseVBias_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Dim i, idx As Integer
        ' Without RunTimeInit there is no test to show, so the controls keep their designer
        ' values.
        If OwnerTest Is Nothing Then Return

        Try
            ' Channels are rebuilt and the device list is filled before the parameters are
            ' restored, so DeviceType can later be checked against the item count.
            Call OwnerTest.RebuildChannels()
            cmbDevice.Items.Clear()
            For Each s As String In OwnerTest.ChannelTypes
                cmbDevice.Items.Add(s)
            Next
            Call OwnerTest.RestoreParameters()

            ' Captured before XYPlaneEnb and XYAngleEnb can change the label.
            m_orgXYAngLbl = lblXYOffsFld.Text
            Call RefreshucITImage(Nothing, Nothing)

            ' The Z offset-field input is enabled only when FieldSplit reports "ZAvailable".
            txtOffsFld.Enabled = FieldSplit.GetCustom("ZAvailable", Nothing)
            lblOffsFld.Enabled = txtOffsFld.Enabled
            XYPlaneEnb()

            'assign values to the parameter entry controls so the UI reflects the default object props.
            txtAvg.Text = OwnerTest.Average
            txtCycles.Text = OwnerTest.Cycles
            txtVBias.Text = OwnerTest.VBias
            txtSweepCenter.Text = OwnerTest.SweepCenter
            txtCoarseSweep.Text = OwnerTest.CoarseSweep
            txtCoarseInc.Text = OwnerTest.CoarseInc
            txtFineInc.Text = OwnerTest.FineInc
            txtFineSweep.Text = OwnerTest.FineSweep
            cmbAmpUnits.SelectedIndex = OwnerTest.AmpUnits
            cmbCycleCharting.SelectedIndex = OwnerTest.ChartOption
            txtMeasureMRRat.Text = OwnerTest.MeasureMRRAt
            chk4PtCorrection.Checked = OwnerTest.Apply4ptcorrection
            chkThermalComp.Checked = OwnerTest.ThermalComp
            txtOffsFld.Text = OwnerTest.OffsetField
            txtXYOffsFld.Text = OwnerTest.XYField
            txtXYAngle.Text = OwnerTest.XYAngle
            chkXYOffsFld.Checked = OwnerTest.EnbSideField
            ' The range list depends on the board revision and must be filled before a range is
            ' selected below.
            Call PopulateMeasRangeEtc(OwnerTest.getBrdRev())
            chkUseBestRange.Checked = OwnerTest.UseBestRange
            cmbChnl.SelectedIndex = OwnerTest.MRChan

            'set the range combobox control to use the current object prop value
            idx = 0
            ' The lists are in descending order, so the last item that is at least MeasureRange is
            ' the smallest range covering it. With the revision 0 list and a stored value of 4,
            ' the loop ends at index 4 ("5"), and the change handler then stores 5. A value above
            ' every item, such as 400, leaves index 0 ("325"). An empty list makes setting index 0
            ' throw, and the catch below ends Load there.
            For i = 0 To cmbMeasRange.Items.Count - 1
                If OwnerTest.MeasureRange <= myVal(cmbMeasRange.Items.Item(i).ToString) Then idx = i
            Next
            cmbMeasRange.SelectedIndex = idx

            cmbForwCurveOption.SelectedIndex = OwnerTest.ForwardCurveOption

            btnStress.Checked = OwnerTest.Stress.HasEnabledStressItems()
            cmdPrecond.Checked = OwnerTest.Precond.HasEnabledStressItems()
            cmdDefineResults.Checked = Not OwnerTest.ResultDefs.DefaultSelected()

            grfdata.PeString.YAxisLabel = "Amplitude (" & OwnerTest.AmpUnitStr(OwnerTest.AmpUnits) & ")"
            ' A stored device index beyond the current channel list is reported, and the combo is
            ' left unselected.
            If OwnerTest.DeviceType < cmbDevice.Items.Count Then
                cmbDevice.SelectedIndex = OwnerTest.DeviceType
            Else
                MyMesgBox("[frmTransverseVBias: ] Device is not available in current configuration.", MessageBoxButtons.OK, "MagneticSensor", MessageBoxIcon.Information)
            End If
            Activate = New MethodInvoker(AddressOf myActivate)
            Call myActivate()

        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    Private Sub grfdata_ZoomIn(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grfdata.PeZoomIn
        ' While zoomed in, points are drawn along with the line; zooming out restores the
        ' line-only method used at start.
        grfdata.PePlot.Method = SGraphPlottingMethod.PointsPlusLine
    End Sub

    Private Sub txtAvg_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAvg.Leave
        ' On a failed parse, TryParse writes 0 into the target, so empty or non-numeric text sets
        ' Average to 0. This differs from the handlers that parse into a local variable. The same
        ' holds at 262, 278, 284 and 288.
        Short.TryParse(txtAvg.Text, OwnerTest.Average)
        txtAvg.Text = OwnerTest.Average
    End Sub
    Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.Leave
        Integer.TryParse(txtCycles.Text, OwnerTest.Cycles)
        txtCycles.Text = OwnerTest.Cycles
    End Sub
    Private Sub txtFineSweep_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFineSweep.Leave
        ' Empty or non-numeric text keeps the stored value, and the box then shows it again. The
        ' same applies to the other Leave handlers below that check TryParse.
        Dim v As Single
        If Single.TryParse(txtFineSweep.Text, v) Then OwnerTest.FineSweep = v
        txtFineSweep.Text = OwnerTest.FineSweep
    End Sub
    Private Sub txtFineInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFineInc.Leave
        Dim v As Single
        If Single.TryParse(txtFineInc.Text, v) Then OwnerTest.FineInc = v
        txtFineInc.Text = OwnerTest.FineInc
    End Sub
    Private Sub txtCoarseSweep_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoarseSweep.Leave
        Single.TryParse(txtCoarseSweep.Text, OwnerTest.CoarseSweep)
        txtCoarseSweep.Text = OwnerTest.CoarseSweep
        ' FineSweep is assigned to itself after CoarseSweep changes, and the box then shows
        ' whatever value results from that assignment.
        OwnerTest.FineSweep = OwnerTest.FineSweep
        txtFineSweep.Text = OwnerTest.FineSweep
    End Sub
    Private Sub txtCoarseInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoarseInc.Leave
        Single.TryParse(txtCoarseInc.Text, OwnerTest.CoarseInc)
        txtCoarseInc.Text = OwnerTest.CoarseInc
    End Sub
    Private Sub txtMeasureMRRat_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMeasureMRRat.Leave
        Single.TryParse(txtMeasureMRRat.Text, OwnerTest.MeasureMRRAt)
        txtMeasureMRRat.Text = OwnerTest.MeasureMRRAt
    End Sub
    Private Sub txtSweepCenter_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSweepCenter.Leave
        Dim v As Single
        If Single.TryParse(txtSweepCenter.Text, v) Then OwnerTest.SweepCenter = v
        txtSweepCenter.Text = OwnerTest.SweepCenter
    End Sub
    Private Sub txtVBias_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtVBias.Leave
        Dim v As Single
        If Single.TryParse(txtVBias.Text, v) Then OwnerTest.VBias = v
        txtVBias.Text = OwnerTest.VBias
    End Sub
    Private Sub grfdata_Zoomout(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grfdata.PeZoomOut
        grfdata.PePlot.Method = SGraphPlottingMethod.Line
    End Sub

    Private Sub chk4PtCorrection_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk4PtCorrection.CheckedChanged
        OwnerTest.Apply4ptcorrection = chk4PtCorrection.Checked
    End Sub
    Private Sub cmbForwCurveOption_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbForwCurveOption.SelectedIndexChanged
        OwnerTest.ForwardCurveOption = cmbForwCurveOption.SelectedIndex
    End Sub

    Private Sub btnIterator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIterator.Click
        Dim ucit As ucIterator = Nothing

        ' ucit is passed in as Nothing and read back afterwards, so the handler is attached to the
        ' iterator view that ShowDataObj shows.
        Call ucIterator.ShowDataObj(tbResults, ucit, OwnerTest.Iterator)
        AddHandler ucit.Disposed, AddressOf RefreshucITImage
    End Sub

    Public Sub RefreshucITImage(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Also called from Load with Nothing arguments to set the initial button state.
        btnIterator.Checked = OwnerTest.Iterator.Enabled
    End Sub

    Public Sub PopulateMeasRangeEtc(ByVal brdType As Short)
        ' Each known board fills a descending list of ranges and sets the low-range threshold.
        ' Unknown boards leave the list empty and the threshold unchanged.
        cmbMeasRange.Items.Clear()
        Select Case brdType
            Case 0 'ISO Rev 3
                cmbMeasRange.Items.AddRange(New Object() {"325", "150", "50", "15", "5", "3.3", "1.5", "0.5", "0.15", "0.05"})
                ISOLowRangeThreshold = 5.0!
                ' 325, 150, 50, 15, 5, 3.3, 1.5, 0.5, 0.15, 0.05('ISO 101_109 rev. 3 specs.pdf')
            Case 1 'ISO Rev (blue board)
                cmbMeasRange.Items.AddRange(New Object() {"70", "30", "10", "3", "1", "0.7", "0.3", "0.1", "0.03", "0.01"})
                ISOLowRangeThreshold = 1.0!
                ' 70, 30, 10, 3, 1, 0.7, 0.3, 0.1, 0.03, 0.01 ('Multimeter mids ADC.pdf')
            Case Else ' Unknown board
                ' nop
        End Select
    End Sub

    Private Sub chkThermalComp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkThermalComp.CheckedChanged
        OwnerTest.ThermalComp = chkThermalComp.Checked
    End Sub

    Private Sub txtOffsFld_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOffsFld.Leave
        Dim v As Single
        If Single.TryParse(txtOffsFld.Text, v) Then OwnerTest.OffsetField = v
        txtOffsFld.Text = OwnerTest.OffsetField
    End Sub

    Private Sub cmbChnl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbChnl.SelectedIndexChanged
        ' The index is read back from MRChan, so the combo shows whatever value the assignment
        ' kept.
        OwnerTest.MRChan = cmbChnl.SelectedIndex
        cmbChnl.SelectedIndex = OwnerTest.MRChan
    End Sub

    Private Sub txtXYOffsFld_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXYOffsFld.Leave
        Dim v As Single
        If Single.TryParse(txtXYOffsFld.Text, v) Then OwnerTest.XYField = v
        txtXYOffsFld.Text = OwnerTest.XYField
    End Sub

    Private Sub chkXYOffsFld_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkXYOffsFld.CheckedChanged
        ' XYPlaneEnb may immediately turn the field back off when splitter preconditioning is
        ' enabled.
        OwnerTest.EnbSideField = chkXYOffsFld.Checked
        Call XYPlaneEnb()
    End Sub

    Private Sub txtXYAngle_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXYAngle.Leave
        Dim tmp As Single
        ' Text that is not a number keeps the current angle. The result is clamped to 0..90, so
        ' "120" becomes 90 and "-5" becomes 0. At 90, XYAngleEnb then enables the offset with an
        ' "X " label.
        If Not Single.TryParse(txtXYAngle.Text, tmp) Then tmp = OwnerTest.XYAngle
        If tmp < 0 Then
            tmp = 0
        ElseIf tmp > 90 Then
            tmp = 90
        End If
        OwnerTest.XYAngle = tmp
        txtXYAngle.Text = OwnerTest.XYAngle
        Call XYAngleEnb()
    End Sub

    Private Sub chkUseBestRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseBestRange.CheckedChanged
        OwnerTest.UseBestRange = chkUseBestRange.Checked
    End Sub
End Class
