' Provides the settings panel and result graph for a transverse bias sweep test, keeping every
' control in step with the owning test object held in OwnerTest. RunTimeInit must run first: it
' binds the test, docks the parameter panel and sets up the graph. The Load handler then restores
' saved parameters and copies them into the controls. After that, each Leave, CheckedChanged or
' SelectedIndexChanged handler writes one control's value back into the test, often reading it
' back so the control shows what was stored. The XY side-field controls share enable rules that
' depend on the side-field flag, the XY angle and the preconditioning items.
Option Strict Off
Option Explicit On

Imports Quasi97
Public Class ucTransvIB
#Region "local variables"
    ''' <summary>
    ''' Passed as the module prefix to ExceptionHandler, so errors from RunTimeInit and Load are
    ''' tagged with this panel.
    ''' </summary>
    Const ErrModID As String = "frmTransverseIBias: "
    ''' <summary>
    ''' Set in RunTimeInit and cleared in the Disposed handler. Most handlers dereference it without
    ''' a check, so they rely on RunTimeInit having run.
    ''' </summary>
    Public OwnerTest As clsTransverseIBias
    ''' <summary>
    ''' Holds the result-definition editor only while it is shown in the first results tab, and is
    ''' Nothing otherwise. WithEvents lets its Disposed event re-register the results.
    ''' </summary>
    Private WithEvents resDef As ucResultDefinition
    ''' <summary>
    ''' Holds the XY offset label text as designed, captured in Load, so XYAngleEnb can add or drop
    ''' the "X " or "Y " prefix without stacking prefixes.
    ''' </summary>
    Private m_orgXYAngLbl As String
#End Region
#Region "private routines"
#End Region
    ''' <summary>
    ''' Runs when the result editor is disposed, including from CustomizeResults. It lights the
    ''' button when non-default results are chosen and re-registers the result names so the edits
    ''' take effect.
    ''' </summary>
    Private Sub ucResultDefinition_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles resDef.Disposed
        Me.cmdDefineResults.Checked = Not OwnerTest.ResultDefs.DefaultSelected
        OwnerTest.ResultDefs.RegisterResults(OwnerTest.colResultNames)
        Me.resDef = Nothing
    End Sub

    ''' <summary>
    ''' Toggles the result editor inside the first results tab, using the control count to tell
    ''' which state it is in. It is reached from both the context menu and the Define Results
    ''' button.
    ''' </summary>
    Private Sub CustomizeResults(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim res As Control.ControlCollection = Me.tbResults.TabPages(0).Controls
        ' A single control means the editor is not shown yet. After Add the editor sits at index
        ' 1, and BringToFront moves it to the front of the z-order and the collection.
        If res.Count = 1 Then
            Me.resDef = New MagneticSensor.ucResultDefinition
            Me.resDef.ownerObj = Me.OwnerTest.ResultDefs
            res.Add(resDef)
            res.Item(1).Dock = DockStyle.Fill
            res.Item(1).BringToFront()
        Else
            ' Index 0 is the editor brought to front on the previous call. Disposing it raises the
            ' Disposed handler above, which registers the results before the field is cleared.
            res.RemoveAt(0)
            If Not Me.resDef Is Nothing Then
                Me.resDef.Dispose()
            End If
            Me.resDef = Nothing
        End If
        res = Nothing
    End Sub

    ''' <summary>
    ''' Binds this panel to its test object and sets the default look of the graph. It must run
    ''' before Load, because Load exits at once while OwnerTest is Nothing.
    ''' </summary>
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        Try
            MyBase.RunTimeInit(OwnerTestptr)
            Me.OwnerTestKey = OwnerTestptr.Key
            Me.OwnerTest = OwnerTestptr
            ' The hidden statistics come from the export options, and RefreshStatColumns at the
            ' end of this method applies them to the stats grid.
            OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions
            ' Passing the panel moves it into the split container instead of binding the generic
            ' parameter grid.
            Me.InitDefaultTestForm(Me.pnlParameters)

            Me.contextMenuParams.Items.Add("Customize Results", Nothing, AddressOf Me.CustomizeResults)

            With grfdata
                .PeString.YAxisLabel = "Amplitude"
                .PeString.XAxisLabel = "Field (Oe)"
                .PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Line
                .PePlot.PointSize = Gigasoft.ProEssentials.Enums.PointSize.Micro
                .PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
                .PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
                ' Both axes start on a linear scale.
                .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
                .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
                .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
                .PeGrid.Configure.AutoMinMaxPadding = 1
                .PeConfigure.PrepareImages = True
                .PeUserInterface.Cursor.PromptTracking = True
                .PeUserInterface.Cursor.PromptStyle = Gigasoft.ProEssentials.Enums.CursorPromptStyle.XYValues
                .PeData.SubsetByPoint = True
                .PeData.NullDataValueX = 0
                ' Points holding this very negative value are treated as missing rather than
                ' drawn.
                .PeData.NullDataValue = -10000000000.0
                .PeData.Points = 1
                .PeData.Subsets = 1
                .PeLegend.AnnotationText(0) = "Foward"
                Dim serColor As Color
                Dim bshad As Integer
                ' Series 1,1 and 1,2 supply the colours and styles of the forward and reverse
                ' legend entries, so the legend matches the plotted curves.
                Me.OwnerTest.GetSeriesColor(1, 1, serColor, bshad)
                .PeLegend.AnnotationColor(0) = serColor
                .PeLegend.AnnotationType(0) = bshad

                .PeLegend.AnnotationText(1) = "Reverse"
                Me.OwnerTest.GetSeriesColor(1, 2, serColor, bshad)
                .PeLegend.AnnotationColor(1) = serColor
                .PeLegend.AnnotationType(1) = bshad
                .PeAnnotation.Show = True
                .PePlot.Option.CurveGranularity = Gigasoft.ProEssentials.Enums.CurveGranularity.Medium
                .PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None
                .PeString.MainTitle = Me.OwnerTest.TestID & "." & Me.OwnerTest.UserName
                .PeLegend.SubsetsToLegend(0) = -1
                .PeFunction.ReinitializeResetImage()
                .Invalidate()
            End With
            clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
        Catch e As Exception
            ExceptionHandler("RunTimeInit", e, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' With a panel, it empties the left split pane, moves the panel out of the form into it, and
    ''' sizes both splitters to the panel's minimum scroll size. Without one, the generic parameter
    ''' grid is bound instead.
    ''' </summary>
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Panel = Nothing)
        If Not paramMenu Is Nothing Then
            With Me.pnlParamResult.Panel1
                Do While .Controls.Count > 0
                    .Controls.RemoveAt(0)
                Loop
                Controls.Remove(paramMenu)
                .Controls.Add(paramMenu)
                Me.pnlMain.Dock = DockStyle.Fill
                ' The top pane gets the panel's minimum height plus its margin, so the parameters
                ' fit without scrolling when space allows.
                Me.pnlParamResult.SplitterDistance = paramMenu.AutoScrollMinSize.Height + paramMenu.Margin.Size.Height
                ' The splitter is placed so the right part keeps the panel's minimum width plus
                ' margin. For example, width 1000, minimum 300 and margin 6 give a splitter at
                ' 694.
                Me.pnlMain.SplitterDistance = Me.pnlMain.Width - (paramMenu.AutoScrollMinSize.Width + paramMenu.Margin.Size.Width)
                paramMenu.Dock = DockStyle.Fill
                .AutoScroll = True
            End With
        Else
            Me.grdTestParam.DataSource = OwnerTest.colParameters
        End If
    End Sub

    ''' <summary>
    ''' Enables the XY angle input only when the side field is on, then re-applies the offset rules
    ''' that depend on the angle.
    ''' </summary>
    Private Sub XYPlaneEnb()
        Me.lblXYAngle.Enabled = Me.OwnerTest.EnbSideField
        Me.txtXYAngle.Enabled = Me.lblXYAngle.Enabled
        Me.XYAngleEnb()
        ' The side field cannot be used together with enabled splitter preconditioning items. It
        ' is switched off and this method runs again. The recursion stops because EnbSideField is
        ' now False.
        If Me.OwnerTest.EnbSideField AndAlso CheckPrecondEnbItem(Me.OwnerTest.Precond, "QPS Splitter") Then
            MyMesgBox("Some splitter preconditioning items are enabled" _
                & ". '" & Me.chkXYOffsFld.Text & "' is disabled.", MessageBoxButtons.OK, "MagneticSensor", MessageBoxIcon.Asterisk)
            Me.OwnerTest.EnbSideField = False
            ' If the check state changes, setting it also raises chkXYOffsFld_CheckedChanged,
            ' which writes the same False back and calls XYPlaneEnb again.
            Me.chkXYOffsFld.Checked = Me.OwnerTest.EnbSideField
            Me.XYPlaneEnb()
        End If
    End Sub

    ''' <summary>
    ''' The XY offset field is editable only when the angle input is enabled and the angle is
    ''' exactly 0 or 90. For example, 45 disables it and restores the plain label.
    ''' </summary>
    Private Sub XYAngleEnb()
        Dim xyEnb As Boolean = Me.lblXYAngle.Enabled AndAlso (Me.OwnerTest.XYAngle = 0 OrElse Me.OwnerTest.XYAngle = 90)
        Me.lblXYOffsFld.Enabled = xyEnb
        Me.txtXYOffsFld.Enabled = xyEnb
        If xyEnb Then
            ' An angle of 0 gives the "Y " prefix and 90 gives the "X " prefix. The prefix is
            ' always added to the saved original text, never to the current label.
            Me.lblXYOffsFld.Text = CStr(IIf(Me.OwnerTest.XYAngle = 0, "Y ", "X ")) & Me.m_orgXYAngLbl
        Else
            Me.lblXYOffsFld.Text = Me.m_orgXYAngLbl
        End If
    End Sub
    ''' <summary>
    ''' After the stress dialog closes, the button's checked state shows whether any stress item is
    ''' enabled.
    ''' </summary>
    Private Sub btnStress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        btnStress.Checked = OwnerTest.Stress.HasEnabledStressItems
    End Sub

    Private Sub txtMeasureMRRat_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtMeasureMRRat.Leave
        With Me.OwnerTest
            ' Text that does not parse leaves 0 in the stored value, because TryParse zeroes its
            ' result. Writing the value back shows the user what was kept. The other Leave
            ' handlers work the same way.
            Single.TryParse(txtMeasureMRRat.Text, .MeasureMRRAt)
            txtMeasureMRRat.Text = Me.OwnerTest.MeasureMRRAt
        End With
    End Sub

    Private Sub cmbAmpUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAmpUnits.SelectedIndexChanged
        ' The units enum starts at 1 while combo indexes start at 0. For example, index 0 stores
        ' unit 1, and Load subtracts 1 to go the other way.
        OwnerTest.AmpUnits = CType(cmbAmpUnits.SelectedIndex + 1, clsTransverseIBias.UnitsEnum)
        With Me.OwnerTest
            grfdata.PeString.YAxisLabel = "Amplitude " & "(" & .ampunitstr(.AmpUnits) & ")"
        End With
    End Sub

    Private Sub cmbCycleCharting_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbCycleCharting.SelectedIndexChanged
        OwnerTest.ChartOption = CType(cmbCycleCharting.SelectedIndex, clsTransverseIBias.eChartOptions)
    End Sub

    Private Sub cmbDevice_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDevice.SelectedIndexChanged
        OwnerTest.DeviceType = CType(cmbDevice.SelectedIndex, Application.eDevices)
    End Sub

    Private Sub cmbMeasRange_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMeasRange.SelectedIndexChanged
        ' The combo text must parse as a number, because Single.Parse throws on anything else.
        OwnerTest.MeasureRange = Single.Parse(cmbMeasRange.Text)
    End Sub

    Private Sub cmdDefineResults_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefineResults.Click
        Me.CustomizeResults(Nothing, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Rechecks the XY side-field rules only when preconditioning items are enabled, because only
    ''' then can a splitter item clash with the side field.
    ''' </summary>
    Private Sub cmdPrecond_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrecond.Click
        OwnerTest.Precond.ShowForm()
        cmdPrecond.Checked = OwnerTest.Precond.HasEnabledStressItems
        If cmdPrecond.Checked Then
            Me.XYPlaneEnb()
        End If
    End Sub

    ''' <summary>
    ''' Hooked into the Activate delegate in Load, so the graph title follows the test's ID and user
    ''' name when these change.
    ''' </summary>
    Private Sub MyActivate()
        If Not Me.OwnerTest Is Nothing Then Me.grfdata.PeString.MainTitle = Me.OwnerTest.TestID & "." & Me.OwnerTest.UserName
    End Sub

    ''' <summary>
    ''' Saves the parameters once when the panel goes away. The reference is then dropped so a
    ''' repeated Disposed event does not save again.
    ''' </summary>
    Private Sub ucTransvIB_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If Not OwnerTest Is Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Copies the test's restored settings into the controls. Setting a control here can raise its
    ''' change handler, which writes the same value back into the test.
    ''' </summary>
    Private Sub frmTransverseIBias_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If Me.OwnerTest Is Nothing Then Exit Sub
        Try
            ' The channels are rebuilt before the device list is filled, so the list reflects the
            ' current channel types.
            OwnerTest.RebuildChannels()

            Me.cmbDevice.Items.Clear()
            Dim strTypeList As String
            For Each strTypeList In OwnerTest.ChannelTypes
                cmbDevice.Items.Add(strTypeList)
            Next

            OwnerTest.RestoreParameters()
            ' Captured after the parameters are restored and before XYPlaneEnb first rewrites the
            ' label.
            m_orgXYAngLbl = Me.lblXYOffsFld.Text
            RefreshucITImage(Nothing, Nothing)

            Me.txtOffsFld.Enabled = CBool(FieldSplit.GetCustom("ZAvailable", Nothing))
            Me.lblOffsFld.Enabled = Me.txtOffsFld.Enabled
            XYPlaneEnb()

            txtAvg.Text = CStr(OwnerTest.Average)
            txtCycles.Text = CStr(OwnerTest.Cycles)
            txtIBias.Text = CStr(OwnerTest.iBias)
            txtSweepCenter.Text = CStr(OwnerTest.SweepCenter)
            txtCoarseSweep.Text = CStr(OwnerTest.CoarseSweep)
            txtCoarseInc.Text = CStr(OwnerTest.CoarseInc)
            txtFineInc.Text = CStr(OwnerTest.FineInc)
            txtFineSweep.Text = CStr(OwnerTest.FineSweep)
            cmbAmpUnits.SelectedIndex = CInt(OwnerTest.AmpUnits) - 1
            cmbCycleCharting.SelectedIndex = CInt(OwnerTest.ChartOption)
            txtMeasureMRRat.Text = CStr(OwnerTest.MeasureMRRAt)
            chkRunStressAfterDevSelect.Checked = OwnerTest.PreconAfterDeviceSelect

            txtOffsFld.Text = CStr(OwnerTest.OffsetField)
            txtXYOffsFld.Text = CStr(OwnerTest.XYField)
            txtXYAngle.Text = CStr(OwnerTest.XYAngle)
            chkXYOffsFld.Checked = OwnerTest.EnbSideField

            Dim ind As Integer
            Dim foundInd As Integer
            ' Keeps the last index whose entry is at least the stored range, or 0 if none is. For
            ' example, entries 1, 10 and 100 with a range of 5 give index 2.
            For ind = 0 To cmbMeasRange.Items.Count - 1
                If OwnerTest.MeasureRange <= Single.Parse(cmbMeasRange.Items.Item(ind).ToString) Then
                    foundInd = ind
                End If
            Next ind
            cmbMeasRange.SelectedIndex = foundInd

            txtVBias.Text = OwnerTest.VBias.ToString("F1")
            chkBridgeMeasure.Checked = OwnerTest.BridgeCircuit
            chkUseBestRange.Checked = OwnerTest.UseBestRange
            chkThermalComp.Checked = OwnerTest.ThermalComp
            cmbChnl.SelectedIndex = CInt(OwnerTest.MRChan)
            Me.enableBiasInput()
            Me.cmbForwCurveOption.SelectedIndex = CByte(OwnerTest.ForwardCurveOption)

            OwnerTest.ClearResults(False)
            btnStress.Checked = OwnerTest.Stress.HasEnabledStressItems
            cmdPrecond.Checked = OwnerTest.Precond.HasEnabledStressItems
            cmdDefineResults.Checked = Not OwnerTest.ResultDefs.DefaultSelected

            grfdata.PeString.YAxisLabel = "Amplitude " & "(" & OwnerTest.ampunitstr(OwnerTest.AmpUnits) & ")"
            ' The saved device is selected only if it exists in the current list. Otherwise the
            ' combo stays unselected and the user is warned.
            If OwnerTest.DeviceType < cmbDevice.Items.Count Then
                cmbDevice.SelectedIndex = CInt(OwnerTest.DeviceType)
            Else
                MyMesgBox("[frmTransverseIBias: ] Device is not available in current configuration.", MessageBoxButtons.OK, "MagneticSensor", MessageBoxIcon.Asterisk)
            End If
            Activate = New System.Windows.Forms.MethodInvoker(AddressOf MyActivate)
            Me.MyActivate()
        Catch e As Exception
            ExceptionHandler("Load", e, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Bridge mode uses the voltage bias and disables the current bias, and the reverse holds
    ''' otherwise.
    ''' </summary>
    Private Sub enableBiasInput()
        lblVBias.Enabled = OwnerTest.BridgeCircuit
        txtVBias.Enabled = OwnerTest.BridgeCircuit
        txtIBias.Enabled = Not OwnerTest.BridgeCircuit
        lblIBias.Enabled = Not OwnerTest.BridgeCircuit
    End Sub

    ''' <summary>
    ''' Zoomed views show the points as well as the line. Zooming out returns to the plain line set
    ''' in RunTimeInit.
    ''' </summary>
    Private Sub grfdata_ZoomIn(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grfdata.PeZoomIn
        grfdata.PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.PointsPlusLine
    End Sub

    Private Sub grfdata_Zoomout(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grfdata.PeZoomOut
        With grfdata
            .PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Line
        End With ' grfdata
    End Sub

    Private Sub txtAvg_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtAvg.Leave
        With Me.OwnerTest
            Short.TryParse(txtAvg.Text, .Average)
            txtAvg.Text = Me.OwnerTest.Average
        End With
    End Sub

    Private Sub txtCycles_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.Leave
        With Me.OwnerTest
            Integer.TryParse(txtCycles.Text, .Cycles)
            txtCycles.Text = Me.OwnerTest.Cycles
        End With
    End Sub

    Private Sub txtFineSweep_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtFineSweep.Leave
        Single.TryParse(txtFineSweep.Text, OwnerTest.FineSweep)
        txtFineSweep.Text = CStr(OwnerTest.FineSweep)
    End Sub

    Private Sub txtFineInc_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtFineInc.Leave
        Single.TryParse(txtFineInc.Text, OwnerTest.FineInc)
        txtFineInc.Text = CStr(OwnerTest.FineInc)
    End Sub

    ''' <summary>
    ''' Changing the coarse sweep writes the fine sweep back to the test and reloads its box, so the
    ''' fine box shows whatever the test holds after the coarse change.
    ''' </summary>
    Private Sub txtCoarseSweep_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtCoarseSweep.Leave
        With Me.OwnerTest
            Single.TryParse(txtCoarseSweep.Text, .CoarseSweep)
            txtCoarseSweep.Text = Me.OwnerTest.CoarseSweep
            OwnerTest.FineSweep = OwnerTest.FineSweep
            txtFineSweep.Text = CStr(OwnerTest.FineSweep)
        End With
    End Sub

    Private Sub txtCoarseInc_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtCoarseInc.Leave
        With Me.OwnerTest
            Single.TryParse(txtCoarseInc.Text, .CoarseInc)
            txtCoarseInc.Text = Me.OwnerTest.CoarseInc
            OwnerTest.FineInc = OwnerTest.FineInc
            txtFineInc.Text = CStr(OwnerTest.FineInc)
        End With
    End Sub

    Private Sub txtSweepCenter_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtSweepCenter.Leave
        Single.TryParse(txtSweepCenter.Text, OwnerTest.SweepCenter)
        txtSweepCenter.Text = CStr(OwnerTest.SweepCenter)
    End Sub

    Private Sub txtiBias_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtIBias.Leave
        Single.TryParse(txtIBias.Text, OwnerTest.iBias)
        txtIBias.Text = CStr(OwnerTest.iBias)
    End Sub


    Private Sub cmbForwCurveOption_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbForwCurveOption.SelectedIndexChanged
        OwnerTest.ForwardCurveOption = CType(Me.cmbForwCurveOption.SelectedIndex, clsTransverseIBias.eForwCurveOpt)
    End Sub

    ''' <summary>
    ''' ShowDataObj fills frmiT by reference. Its Disposed event refreshes the iterator button when
    ''' the editor closes.
    ''' </summary>
    Private Sub btnIterator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIterator.Click
        Dim frmiT As ucIterator = Nothing
        ucIterator.ShowDataObj(tbResults, frmiT, OwnerTest.Iterator)
        AddHandler frmiT.Disposed, AddressOf Me.RefreshucITImage
    End Sub

    ''' <summary>
    ''' Public and called with Nothing arguments from Load, as well as on iterator disposal. It
    ''' lights the button when the iterator is enabled.
    ''' </summary>
    Public Sub RefreshucITImage(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.btnIterator.Checked = OwnerTest.Iterator.Enabled
    End Sub


    Private Sub chkRunStressAfterDevSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRunStressAfterDevSelect.CheckedChanged
        OwnerTest.PreconAfterDeviceSelect = chkRunStressAfterDevSelect.Checked
    End Sub

    Private Sub chkBridgeMeasure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBridgeMeasure.CheckedChanged
        OwnerTest.BridgeCircuit = Me.chkBridgeMeasure.Checked
        Me.enableBiasInput()
    End Sub

    Private Sub txtVBias_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVBias.Leave
        Single.TryParse(Me.txtVBias.Text, OwnerTest.VBias)
        Me.txtVBias.Text = OwnerTest.VBias.ToString("F1")
    End Sub

    Private Sub chkUseBestRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseBestRange.CheckedChanged
        OwnerTest.UseBestRange = Me.chkUseBestRange.Checked
    End Sub

    Private Sub chkThermalComp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkThermalComp.CheckedChanged
        OwnerTest.ThermalComp = Me.chkThermalComp.Checked
    End Sub

    Private Sub txtOffsFld_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOffsFld.Leave
        With OwnerTest
            Single.TryParse(Me.txtOffsFld.Text, .OffsetField)
            Me.txtOffsFld.Text = CStr(.OffsetField)
        End With
    End Sub

    ''' <summary>
    ''' Reads the channel back after storing it. If the stored value differs, setting the index
    ''' raises this handler once more.
    ''' </summary>
    Private Sub cmbChnl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbChnl.SelectedIndexChanged
        OwnerTest.MRChan = CType(Me.cmbChnl.SelectedIndex, clsTransverseIBias.eMRChan)
        Me.cmbChnl.SelectedIndex = CInt(OwnerTest.MRChan)
    End Sub

    Private Sub txtXYOffsFld_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXYOffsFld.Leave
        With OwnerTest
            Single.TryParse(Me.txtXYOffsFld.Text, .XYField)
            Me.txtXYOffsFld.Text = CStr(.XYField)
        End With
    End Sub

    Private Sub chkXYOffsFld_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkXYOffsFld.CheckedChanged
        OwnerTest.EnbSideField = Me.chkXYOffsFld.Checked
        Me.XYPlaneEnb()
    End Sub

    ''' <summary>
    ''' Clamps the angle to the range 0 to 90 before storing it. For example, "120" becomes 90,
    ''' while "-5" and text that does not parse become 0. The offset-field rules are then applied
    ''' again.
    ''' </summary>
    Private Sub txtXYAngle_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXYAngle.Leave
        Dim val As Single
        Single.TryParse(Me.txtXYAngle.Text, val)
        If val < 0 Then
            val = 0
        ElseIf val > 90 Then
            val = 90
        End If
        OwnerTest.XYAngle = val
        Me.txtXYAngle.Text = CStr(OwnerTest.XYAngle)
        Me.XYAngleEnb()
    End Sub
End Class
