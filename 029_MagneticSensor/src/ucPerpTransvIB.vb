' A Windows Forms control that edits the parameters of its owning test object and draws that
' test's result chart. RunTimeInit must run first: it stores the test in OwnerTest, lays out the
' parameter panel and sets up the chart. Load returns early while OwnerTest is Nothing, stops if
' ZAvailable is false, and otherwise restores the test's stored parameters into the controls.
' After that, each Leave, CheckedChanged or SelectedIndexChanged handler writes one value back to
' OwnerTest, and most text handlers then refill their box from the stored value. On Disposed the
' parameters are stored and the reference is dropped.
Imports CWAnalysisAdapter
Imports QPSSplitLib
Imports Quasi97
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums
Imports System.Windows.Forms

Partial Public Class ucPerpTransvIB

    Inherits ucGenericTestForm

    ''' <summary>
    ''' Prefix passed as the module id to ExceptionHandler and the user message calls.
    ''' </summary>
    Private Const ErrModID As String = "frmPerpTransvIBias: "
    ''' <summary>
    ''' Set in RunTimeInit and cleared in the Disposed handler. Only Load, MyActivate and that
    ''' Disposed handler check it for Nothing; every other handler reads it without a check.
    ''' </summary>
    Public OwnerTest As clsPerpTransvIBias

    ''' <summary>
    ''' The result definition editor shown over the first results tab, or Nothing when it is not
    ''' shown. It is declared WithEvents so its Disposed event can be handled below.
    ''' </summary>
    Private WithEvents resDef As ucResultDefinition

    ''' <summary>
    ''' Runs when the editor is closed through CustomizeResults. The Define Results button is left
    ''' checked only when a non-default result set is selected, and the result names are registered
    ''' again so the edits take effect.
    ''' </summary>
    Private Sub ucResultDefinition_Disposed(sender As Object, e As System.EventArgs) Handles resDef.Disposed
        cmdDefineResults.Checked = Not OwnerTest.ResultDefs.DefaultSelected
        OwnerTest.ResultDefs.RegisterResults(OwnerTest.colResultNames)
        resDef = Nothing
    End Sub

    ''' <summary>
    ''' Opens result definition options
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CustomizeResults(sender As Object, e As System.EventArgs)
        ' Toggles the editor. Tab page 0 normally holds a single control, so a count of 1 means
        ' the editor is not shown yet.
        With tbResults.TabPages(0).Controls
            If .Count = 1 Then
                resDef = New ucResultDefinition
                resDef.ownerObj = OwnerTest.ResultDefs
                .Add(resDef)
                ' Add appends, so index 1 is the new editor. Docking it to fill and bringing it to
                ' the front makes it cover the existing control.
                CType(.Item(1), Control).Dock = DockStyle.Fill
                .Item(1).BringToFront()
            Else
                ' BringToFront moved the editor to index 0, so this removes the editor and leaves
                ' the original control in place.
                .RemoveAt(0)

                ' Make sure we dispose instead of waiting for garbage collector
                If (resDef IsNot Nothing) Then resDef.Dispose()
                resDef = Nothing
            End If
        End With
    End Sub
   
    ' Used to disable or enable the IBias Field
    Private Sub enableBiasInput()
        ' Exactly one bias input is editable: the voltage bias in bridge mode, the current bias
        ' otherwise.
        lblVBias.Enabled = OwnerTest.BridgeCircuit
        txtVBias.Enabled = OwnerTest.BridgeCircuit
        txtIBias.Enabled = Not OwnerTest.BridgeCircuit
        lblIBias.Enabled = Not OwnerTest.BridgeCircuit
    End Sub

    ''' <summary>
    ''' Initial GUI setup information
    ''' </summary>
    ''' <param name="OwnerTestptr"></param>
    ''' <remarks></remarks>
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        Dim seriesColor As System.Drawing.Color
        Dim seriesType As Integer
        Try
            ' The base initialisation runs before the key and the typed owner reference are
            ' recorded.
            MyBase.RunTimeInit(OwnerTestptr)
            MyBase.OwnerTestKey = OwnerTestptr.Key

            OwnerTest = OwnerTestptr
            ' The stats to hide come from the options and are applied to the stats grid after the
            ' chart setup.
            OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions()
            ' Passing pnlParameters takes the panel layout path rather than the grid binding.
            InitDefaultTestForm(pnlParameters)

            ' Add result definitions to menu
            contextMenuParams.Items.Add("Customize Results", Nothing, AddressOf CustomizeResults)

            ' The chart starts with one subset of one point and two legend annotations, forward
            ' and reverse. Their colours and types come from GetSeriesColor with the indices (1,1)
            ' and (1,2).
            With MyBase.grfdata
                .PeString.YAxisLabel = "Amplitude"
                .PeString.XAxisLabel = "Field (Oe)"
                .PePlot.Method = SGraphPlottingMethod.Line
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

                .PeData.SubsetByPoint = True 'Enable looping
                .PeData.NullDataValueX = 0
                ' ProEssentials treats Y values equal to this as missing and does not plot them.
                .PeData.NullDataValue = -1.0E+10
                .PeData.Points = 1
                .PeData.Subsets = 1
                .PeLegend.AnnotationText(0) = "Foward"
                OwnerTest.GetSeriesColor(1, 1, seriesColor, seriesType)
                .PeLegend.AnnotationColor(0) = seriesColor
                .PeLegend.AnnotationType(0) = seriesType
                .PeLegend.AnnotationText(1) = "Reverse"
                OwnerTest.GetSeriesColor(1, 2, seriesColor, seriesType)
                .PeLegend.AnnotationColor(1) = seriesColor
                .PeLegend.AnnotationType(1) = seriesType
                .PeAnnotation.Show = True
                .PePlot.Option.CurveGranularity = 1
                .PePlot.DataShadows = DataShadows.None
                .PeString.MainTitle = OwnerTest.TestID & "." + OwnerTest.UserName
                .PeLegend.SubsetsToLegend(0) = -1
                ' Applies the property changes above to the chart image.
                .PeFunction.ReinitializeResetImage()
                .Invalidate()  'this may not be necessary as it also occurs in ReinitializeResetImage
            End With
            clsQSTTestNET.RefreshStatColumns(Me.grdStats, OwnerTest.StatsToHide)
        Catch ex As Exception
            ' Any failure during setup is reported through ExceptionHandler and is not rethrown.
            ExceptionHandler("RunTimeInit", ex, ErrModID)
        End Try
    End Sub

    ' Moves the parameter panel into the parameter area, or binds the parameter grid when there is none
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As System.Windows.Forms.Panel = Nothing)
        ' Empties Panel1, moves the panel from this control into it, and sizes both splitters from
        ' the panel's AutoScrollMinSize plus its margin.
        If paramMenu IsNot Nothing Then
            With MyBase.pnlParamResult.Panel1
                While .Controls.Count > 0
                    .Controls.RemoveAt(0)
                End While
                MyBase.Controls.Remove(paramMenu)
                .Controls.Add(paramMenu)
                pnlMain.Dock = DockStyle.Fill
                ' Example: a minimum height of 300 and a margin height of 6 put the splitter at
                ' 306.
                MyBase.pnlParamResult.SplitterDistance = paramMenu.AutoScrollMinSize.Height + paramMenu.Margin.Size.Height
                ' Example: with pnlMain 1000 wide, a minimum width of 250 and a margin width of 6,
                ' the splitter sits at 744. That leaves 256 pixels for the parameters on the
                ' right.
                MyBase.pnlMain.SplitterDistance = MyBase.pnlMain.Width - (paramMenu.AutoScrollMinSize.Width + paramMenu.Margin.Size.Width)
                paramMenu.Dock = DockStyle.Fill
                .AutoScroll = True
            End With
        Else
            ' Without a panel, the parameters are shown in a grid bound to colParameters.
            MyBase.grdTestParam.DataSource = OwnerTest.colParameters
        End If
    End Sub

    ' Open the stress form for adjustment
    Private Sub btnStress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        ' After ShowForm returns, the button's checked state shows whether any stress item is
        ' enabled.
        btnStress.Checked = OwnerTest.Stress.HasEnabledStressItems()
    End Sub

    ' Check if MRR value is entered correctly
    Private Sub txtMeasureMRRat_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMeasureMRRat.Leave
        ' TryParse writes 0 into its target when parsing fails, so non-numeric text stores 0 here.
        ' The fTmp handlers below keep the old value instead.
        Single.TryParse(txtMeasureMRRat.Text, OwnerTest.MeasureMRRAt)
        ' Refilling the box from the stored value shows what was kept, for example "abc" becomes
        ' "0".
        txtMeasureMRRat.Text = OwnerTest.MeasureMRRAt
    End Sub

    ' Adjust results accordingly
    Private Sub cmbAmpUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAmpUnits.SelectedIndexChanged
        ' The combo index is zero-based and UnitsEnum starts at 1, so index 0 maps to 1. Load
        ' applies the reverse offset.
        OwnerTest.AmpUnits = CType(cmbAmpUnits.SelectedIndex + 1, clsPerpTransvIBias.UnitsEnum)
        grfdata.PeString.YAxisLabel = "Amplitude (" & OwnerTest.ampunitstr(OwnerTest.AmpUnits) & ")"
    End Sub

    ' Adjust charting options 
    Private Sub cmbCycleCharting_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbCycleCharting.SelectedIndexChanged
        ' eChartOptions values match the combo indices directly.
        OwnerTest.ChartOption = CType(cmbCycleCharting.SelectedIndex, clsPerpTransvIBias.eChartOptions)
    End Sub

    ' Adjust device type
    Private Sub cmbDevice_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDevice.SelectedIndexChanged
        ' The items come from ChannelTypes in order, so DeviceType is an index into that list.
        OwnerTest.DeviceType = cmbDevice.SelectedIndex
    End Sub

    ' Adjust measurement range
    Private Sub cmbMeasRange_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMeasRange.SelectedIndexChanged
        ' Single.Parse throws on non-numeric item text, so every item must be a number.
        OwnerTest.MeasureRange = Single.Parse(cmbMeasRange.Text)
    End Sub

    ' Open result definition menu
    Private Sub cmdDefineResults_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefineResults.Click
        ' Uses the same toggle as the Customize Results context menu item.
        CustomizeResults(Nothing, New System.EventArgs())
    End Sub

    ' Open preconditioning menu
    Private Sub cmdPrecond_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrecond.Click
        OwnerTest.Precond.ShowForm()
        cmdPrecond.Checked = OwnerTest.Precond.HasEnabledStressItems()
    End Sub

    ' Adjust title
    Private Sub MyActivate()
        ' Installed as the Activate delegate in Load, so the title picks up the current TestID and
        ' UserName whenever the host calls it.
        If OwnerTest IsNot Nothing Then
            grfdata.PeString.MainTitle = OwnerTest.TestID & "." + OwnerTest.UserName
        End If
    End Sub

    Private Sub ucTransvIB_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        If OwnerTest IsNot Nothing Then
            ' Parameters are persisted before the reference is released.
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Load module's information on load of tab
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub frmTransverseIBias_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        ' Load does nothing until RunTimeInit has supplied OwnerTest.
        If OwnerTest Is Nothing Then Exit Sub
        Dim index As Integer
        ' Without the ZAvailable capability, the whole control is disabled and no parameters are
        ' loaded.
        If Not CBool(FieldSplit.GetCustom("ZAvailable", Nothing)) Then
            Enabled = False
            qst.UserMsgBox("The current magnet hardware/configuration does not support the test.", MsgBoxStyle.OkOnly, ErrModID, 0)
            Exit Sub
        End If

        Try
            ' Channels are rebuilt before the device combo is filled. RestoreParameters then runs
            ' before any stored value is read into a control.
            OwnerTest.RebuildChannels()
            cmbDevice.Items.Clear()

            For Each cha As String In OwnerTest.ChannelTypes
                cmbDevice.Items.Add(cha)
            Next
            OwnerTest.RestoreParameters()
            ' Sets the iterator button from the iterator's Enabled flag.
            RefreshucITImage(Nothing, Nothing)

            'Get parameters from main from storage, unit conversion as necessary
            txtAvg.Text = CStr(OwnerTest.Average)
            txtCycles.Text = OwnerTest.Cycles
            txtIBias.Text = OwnerTest.iBias
            txtSweepCenter.Text = OwnerTest.SweepCenter
            txtCoarseSweep.Text = OwnerTest.CoarseSweep
            txtCoarseInc.Text = OwnerTest.CoarseInc
            txtFineInc.Text = OwnerTest.FineInc
            txtFineSweep.Text = OwnerTest.FineSweep
            ' Reverse of the +1 offset in cmbAmpUnits_SelectedIndexChanged. Setting SelectedIndex
            ' here can raise that handler, which writes the same value back.
            cmbAmpUnits.SelectedIndex = CInt(OwnerTest.AmpUnits) - 1
            cmbCycleCharting.SelectedIndex = OwnerTest.ChartOption
            txtMeasureMRRat.Text = OwnerTest.MeasureMRRAt
            chkRunStressAfterDevSelect.Checked = OwnerTest.PreconAfterDeviceSelect
            Dim rec As Integer
            ' Keeps the last index whose value is at least MeasureRange. With items 100, 10, 1 and
            ' a MeasureRange of 5, rec ends at 1 (the value 10). If no item is large enough, rec
            ' stays 0.
            For index = 0 To cmbMeasRange.Items.Count - 1
                If OwnerTest.MeasureRange <= Single.Parse(cmbMeasRange.Items.Item(index).ToString) Then
                    rec = index
                End If
            Next
            ' If the index changes, cmbMeasRange_SelectedIndexChanged stores the chosen item's
            ' value, so a MeasureRange of 5 would become 10.
            cmbMeasRange.SelectedIndex = rec
            ' One decimal place, the same format txtVBias_Leave uses.
            txtVBias.Text = OwnerTest.VBias.ToString("F1")
            chkBridgeMeasure.Checked = OwnerTest.BridgeCircuit
            chkUseBestRange.Checked = OwnerTest.UseBestRange
            chkThermalComp.Checked = OwnerTest.ThermalComp
            txtXYAngle.Text = CStr(OwnerTest.XYAngle)
            txtXYField.Text = CStr(OwnerTest.XYField)
            cmbChnl.SelectedIndex = OwnerTest.MRChan
            ' Called after the bridge checkbox is set, so the bias inputs match BridgeCircuit.
            enableBiasInput()
            cmbForwCurveOption.SelectedIndex = OwnerTest.ForwardCurveOption

            OwnerTest.ClearResults(False)
            btnStress.Checked = OwnerTest.Stress.HasEnabledStressItems()
            cmdPrecond.Checked = OwnerTest.Precond.HasEnabledStressItems()

            cmdDefineResults.Checked = Not OwnerTest.ResultDefs.DefaultSelected

            grfdata.PeString.YAxisLabel = "Amplitude (" & OwnerTest.ampunitstr(OwnerTest.AmpUnits) & ")"
            ' A stored DeviceType beyond the rebuilt channel list leaves the combo unselected and
            ' only shows a message.
            If OwnerTest.DeviceType < cmbDevice.Items.Count Then
                cmbDevice.SelectedIndex = OwnerTest.DeviceType
            Else
                MyMesgBox("[frmPerpTransvIBias: ] Device is not available in current configuration.", MessageBoxButtons.OK, "MagneticSensor", MessageBoxIcon.Asterisk)
            End If

            ' Lets the host refresh the title later; it is also called once now.
            Activate = New System.Windows.Forms.MethodInvoker(AddressOf MyActivate)
            MyActivate()

        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    Private Sub grfdata_ZoomIn(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grfdata.PeZoomIn
        ' Zoomed views mark each point; zooming out restores the plain line set in RunTimeInit.
        Me.grfdata.PePlot.Method = SGraphPlottingMethod.PointsPlusLine
    End Sub

    Private Sub grfdata_Zoomout(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grfdata.PeZoomOut
        Me.grfdata.PePlot.Method = SGraphPlottingMethod.Line
    End Sub

    Private Sub txtAvg_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAvg.Leave
        ' Like MeasureMRRAt, a failed parse stores 0.
        Int16.TryParse(txtAvg.Text, OwnerTest.Average)
        txtAvg.Text = OwnerTest.Average
    End Sub

    Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.Leave
        Int32.TryParse(txtCycles.Text, OwnerTest.Cycles)
        txtCycles.Text = OwnerTest.Cycles
    End Sub

    Private Sub txtFineSweep_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFineSweep.Leave
        ' Empty or non-numeric text is ignored here, and FineSweep keeps its old
        ' value.
        Dim fTmp As Single
        ' VBias, iBias, SweepCenter, FineInc, XYAngle and MeasureMRRAt-style boxes each follow
        ' either this keep-old-value pattern or the store-0 pattern; this one keeps the old value.
        If Single.TryParse(txtFineSweep.Text, fTmp) Then OwnerTest.FineSweep = fTmp
        txtFineSweep.Text = OwnerTest.FineSweep
    End Sub

    Private Sub txtFineInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFineInc.Leave
        Dim fTmp As Single
        If Single.TryParse(txtFineInc.Text, fTmp) Then OwnerTest.FineInc = fTmp
        txtFineInc.Text = OwnerTest.FineInc
    End Sub

    Private Sub txtCoarseSweep_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoarseSweep.Leave
        ' A failed parse stores 0 in CoarseSweep.
        Single.TryParse(txtCoarseSweep.Text, OwnerTest.CoarseSweep)
        txtCoarseSweep.Text = OwnerTest.CoarseSweep
        ' FineSweep is written back to itself after CoarseSweep changes, and its box is refreshed,
        ' so the box shows whatever FineSweep holds afterwards.
        OwnerTest.FineSweep = OwnerTest.FineSweep
        txtFineSweep.Text = OwnerTest.FineSweep
    End Sub

    Private Sub txtCoarseInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoarseInc.Leave
        Single.TryParse(txtCoarseInc.Text, OwnerTest.CoarseInc)
        txtCoarseInc.Text = OwnerTest.CoarseInc
        ' The same write-back as for FineSweep, after CoarseInc changes.
        OwnerTest.FineInc = OwnerTest.FineInc
        txtFineInc.Text = OwnerTest.FineInc
    End Sub

    Private Sub txtSweepCenter_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSweepCenter.Leave
        Dim fTmp As Single
        If Single.TryParse(txtSweepCenter.Text, fTmp) Then OwnerTest.SweepCenter = fTmp
        txtSweepCenter.Text = OwnerTest.SweepCenter
    End Sub

    Private Sub txtiBias_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtIBias.Leave
        Dim fTmp As Single
        If Single.TryParse(txtIBias.Text, fTmp) Then OwnerTest.iBias = fTmp
        txtIBias.Text = OwnerTest.iBias
    End Sub

    Private Sub cmbForwCurveOption_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbForwCurveOption.SelectedIndexChanged
        OwnerTest.ForwardCurveOption = CType(cmbForwCurveOption.SelectedIndex, clsPerpTransvIBias.eForwCurveOpt)
    End Sub


    Private Sub btnIterator_Click(sender As System.Object, e As System.EventArgs) Handles btnIterator.Click
        Dim ucinst As ucIterator = Nothing
        ' The iterator button is refreshed by RefreshucITImage when the shown iterator control is
        ' disposed.
        ucIterator.ShowDataObj(tbResults, ucinst, OwnerTest.Iterator)
        'Add control event handler
        AddHandler ucinst.Disposed, AddressOf RefreshucITImage
    End Sub

    ''' <summary>
    ''' Public so it can serve as a Disposed handler; Load also calls it directly with Nothing
    ''' arguments.
    ''' </summary>
    Public Sub RefreshucITImage(ByVal sender As Object, ByVal e As System.EventArgs)
        btnIterator.Checked = OwnerTest.Iterator.Enabled
    End Sub

    Private Sub chkRunStressAfterDevSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRunStressAfterDevSelect.CheckedChanged
        OwnerTest.PreconAfterDeviceSelect = chkRunStressAfterDevSelect.Checked
    End Sub

    Private Sub chkBridgeMeasure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBridgeMeasure.CheckedChanged
        OwnerTest.BridgeCircuit = chkBridgeMeasure.Checked
        ' Switching modes swaps which bias input is editable.
        enableBiasInput()
    End Sub

    Private Sub txtVBias_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVBias.Leave
        Dim fTmp As Single
        If Single.TryParse(txtVBias.Text, fTmp) Then OwnerTest.VBias = fTmp
        ' Only the display is rounded, for example 2.46 is shown as "2.5". The stored value is
        ' unchanged.
        txtVBias.Text = OwnerTest.VBias.ToString("F1")
    End Sub

    Private Sub chkUseBestRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseBestRange.CheckedChanged
        OwnerTest.UseBestRange = chkUseBestRange.Checked
    End Sub

    Private Sub chkThermalComp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkThermalComp.CheckedChanged
        OwnerTest.ThermalComp = chkThermalComp.Checked
    End Sub

    Private Sub txtXYAngle_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXYAngle.Leave
        Dim fTmp As Single
        If Single.TryParse(txtXYAngle.Text, fTmp) Then OwnerTest.XYAngle = fTmp
        txtXYAngle.Text = CStr(OwnerTest.XYAngle)
    End Sub

    Private Sub txtXYField_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXYField.Leave
        Dim dTmp As Single
        Dim dRng As Single
        ' Unparseable text falls back to the current XYField for validation.
        If Not Single.TryParse(txtXYField.Text, dRng) Then dRng = OwnerTest.XYField

        ' When validation fails, the box is overwritten with dTmp. The stored value then comes
        ' from the box text, so an accepted entry is stored as typed and a rejected one as dTmp.
        If Not ValidateSweepPlaneField(eGSweepPlane.XY, dRng, dTmp) Then
            txtXYField.Text = dTmp.ToString()
        End If

        If Single.TryParse(txtXYField.Text, dTmp) Then OwnerTest.XYField = dTmp
        txtXYField.Text = CStr(OwnerTest.XYField)
    End Sub

    Private Sub cmbChnl_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbChnl.SelectedIndexChanged
        OwnerTest.MRChan = CType(cmbChnl.SelectedIndex, short)
        ' The combo is set again from the stored MRChan, so it follows the stored value. Setting
        ' the same index does not raise this event again.
        cmbChnl.SelectedIndex = OwnerTest.MRChan
    End Sub

End Class
