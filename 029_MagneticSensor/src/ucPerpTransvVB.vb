' A WinForms user control that edits the settings of a clsPerpTransvVBias test and charts its
' forward and reverse curves on a ProEssentials graph. RunTimeInit must run first: it binds
' OwnerTest and configures the graph, and the Load handler does nothing until OwnerTest is set.
' Load then checks that the magnet supports Z, fills the device and measure-range lists, and
' copies each stored parameter into its control. After that, each Leave, CheckedChanged and
' SelectedIndexChanged handler writes one value back into OwnerTest, and each text-box handler
' reloads its box from the property so the text shows what was kept. Disposing the control stores
' the parameters and releases OwnerTest.
Option Strict On
Option Explicit On 
Imports Quasi97.UTILS
Imports Quasi97.clsQSTTestNET
Imports System.Collections.ObjectModel
Imports Gigasoft.ProEssentials.Enums

Partial Public Class ucPerpTransvVB
    Inherits Quasi97.ucGenericTestForm

    ''' <summary>
    ''' Prefix passed to ExceptionHandler and UserMsgBox so messages raised here are tagged with
    ''' this form.
    ''' </summary>
    Private Const ErrModID As String = "frmPerpTransvVBias: "
    ''' <summary>
    ''' Set in RunTimeInit and cleared on dispose; the event handlers dereference it without a
    ''' check, so they rely on RunTimeInit having run.
    ''' </summary>
    Public OwnerTest As clsPerpTransvVBias
    ''' <summary>
    ''' The result-definition editor while it is docked in the first results tab, or Nothing when it
    ''' is closed; WithEvents lets its Disposed event be handled below.
    ''' </summary>
    Private WithEvents resDef As ucResultDefinition
#Region "Custom Results Handlers"
    ''' <summary>
    ''' Runs whenever the editor is disposed, including from CustomizeResults, so closing it always
    ''' refreshes the button state and re-registers the result names with the current definitions.
    ''' </summary>
    Private Sub ucResultDefinition_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles resDef.Disposed
        cmdDefineResults.Checked = Not OwnerTest.ResultDefs.DefaultSelected
        OwnerTest.ResultDefs.RegisterResults(OwnerTest.colResultNames)
        resDef = Nothing
    End Sub
    ''' <summary>
    ''' Toggles the editor: with only the original control in the first tab it adds the editor,
    ''' otherwise it removes and disposes it.
    ''' </summary>
    Private Sub CustomizeResults(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With tbResults.TabPages.Item(0).Controls
            If .Count = 1 Then
                resDef = New ucResultDefinition
                resDef.ownerObj = OwnerTest.ResultDefs
                .Add(resDef)
                ' With one control already present, Add appends the editor at index 1;
                ' BringToFront then moves it to index 0, which is why the else branch removes
                ' index 0 to take the editor out again.
                .Item(1).Dock = DockStyle.Fill
                .Item(1).BringToFront()
            Else
                .RemoveAt(0)
                If resDef IsNot Nothing Then resDef.Dispose()
                resDef = Nothing
            End If
        End With
    End Sub
#End Region
    ''' <summary>
    ''' DirectCast throws if the test passed in is not a clsPerpTransvVBias; that exception, like
    ''' any other here, goes to ExceptionHandler and the rest of the setup is skipped.
    ''' </summary>
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        Dim SColor As Color
        Dim SType As Integer
        Try
            MyBase.RunTimeInit(OwnerTestptr)
            MyBase.OwnerTestKey = OwnerTestptr.Key
            OwnerTest = DirectCast(OwnerTestptr, clsPerpTransvVBias)
            ' Hidden statistics come from the global export options and are applied to the stats
            ' grid at the end of this method.
            OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions
            ' Passing pnlParameters takes the custom-panel branch, so the parameter grid is never
            ' bound to colParameters.
            InitDefaultTestForm(pnlParameters)
            ' The menu item reuses CustomizeResults, so it toggles the editor like
            ' cmdDefineResults; when opened this way the button state is only refreshed once the
            ' editor is disposed.
            contextMenuParams.Items.Add("Customize Results", Nothing, AddressOf Me.CustomizeResults)
            With grfdata
                .PeString.YAxisLabel = "Amplitude"
                .PeString.XAxisLabel = "Field (Oe)"
                .PePlot.Method = SGraphPlottingMethod.Line
                .PePlot.MethodII = SGraphPlottingMethodII.Line
                .PePlot.PointSize = PointSize.Micro
                .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None  'set none for auto scale Min/Max
                .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
                .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
                .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
                .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
                .PeGrid.Configure.AutoMinMaxPadding = 1
                .PeConfigure.PrepareImages = True
                .PeUserInterface.Cursor.PromptTracking = True
                .PeUserInterface.Cursor.PromptStyle = CursorPromptStyle.XYValues
                ' The graph starts with one subset of one point; Y values equal to NullDataValue
                ' are treated by the chart as missing and are not drawn.
                .PeData.SubsetByPoint = True
                .PeData.NullDataValueX = 0
                .PeData.NullDataValue = -10000000000.0
                .PeData.Points = 1
                .PeData.Subsets = 1
                ' Two legend annotations use the colors and types that GetSeriesColor returns
                ' through its ByRef arguments for series 1, subsets 1 and 2.
                .PeLegend.AnnotationText(0) = "Foward"
                OwnerTest.GetSeriesColor(1, 1, SColor, SType)
                .PeLegend.AnnotationColor(0) = SColor
                .PeLegend.AnnotationType(0) = SType
                .PeLegend.AnnotationText(1) = "Reverse"
                OwnerTest.GetSeriesColor(1, 2, SColor, SType)
                .PeLegend.AnnotationColor(1) = SColor
                .PeLegend.AnnotationType(1) = SType
                .PeAnnotation.Show = True
                .PePlot.Option.CurveGranularity = CurveGranularity.Medium
                .PePlot.DataShadows = DataShadows.None
                .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
                .PeLegend.SubsetsToLegend(0) = -1
                ' Applies all of the property changes above to the chart image before the repaint.
                .PeFunction.ReinitializeResetImage()
                .Invalidate()
            End With
            Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
        Catch exp As Exception
            ExceptionHandler("RunTimeInit", exp, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' With a panel, Panel1 of pnlParamResult is emptied, the panel is moved into it, and both
    ''' splitters are sized from the panel's AutoScrollMinSize plus its margins. For example, a
    ''' 300x200 minimum with 6x6 margins gives a top split of 206 and puts the main splitter 306
    ''' pixels from the right edge.
    ''' </summary>
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Panel = Nothing)
        If paramMenu IsNot Nothing Then
            With pnlParamResult.Panel1 'hide standard combo choice
                Do While .Controls.Count > 0
                    .Controls.RemoveAt(0)
                Loop
                ' The panel is first taken out of the form's own Controls so it has only one
                ' parent.
                Controls.Remove(paramMenu)
                .Controls.Add(paramMenu)
                pnlMain.Dock = DockStyle.Fill
                pnlParamResult.SplitterDistance = paramMenu.AutoScrollMinSize.Height + paramMenu.Margin.Size.Height
                pnlMain.SplitterDistance = pnlMain.Width - (paramMenu.AutoScrollMinSize.Width + paramMenu.Margin.Size.Width)
                paramMenu.Dock = DockStyle.Fill 'SET AS DOCKED TO FILL FROM WITHIN PANEL.PANEL1
                .AutoScroll = True        'TRIGGER SCROLLBARS AS NEEDED
            End With
        Else
            grdTestParam.DataSource = OwnerTest.colParameters 'default case uses grid and parameter collection
        End If
    End Sub
    ''' <summary>
    ''' The button is checked while any stress item is enabled, as read after ShowForm returns.
    ''' </summary>
    Private Sub btnStress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        btnStress.Checked = OwnerTest.Stress.HasEnabledStressItems
    End Sub
    ''' <summary>
    ''' SelectedIndex is cast straight to UnitsEnum, so the combo's item order must match the enum's
    ''' values; the axis label is then rebuilt from the new unit string.
    ''' </summary>
    Private Sub cmbAmpUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAmpUnits.SelectedIndexChanged
        OwnerTest.AmpUnits = CType(cmbAmpUnits.SelectedIndex, clsPerpTransvVBias.UnitsEnum)
        grfdata.PeString.YAxisLabel = "Amplitude (" & OwnerTest.ampunitstr(OwnerTest.AmpUnits) & ")"
    End Sub
    ''' <summary>
    ''' As with the units combo, item order must match eChartOptions.
    ''' </summary>
    Private Sub cmbCycleCharting_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbCycleCharting.SelectedIndexChanged
        OwnerTest.ChartOption = CType(cmbCycleCharting.SelectedIndex, clsPerpTransvVBias.eChartOptions)
    End Sub
    ''' <summary>
    ''' Item order must match the channel names added from ChannelTypes in Load, since the index is
    ''' cast to eDevices.
    ''' </summary>
    Private Sub cmbDevice_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDevice.SelectedIndexChanged
        OwnerTest.DeviceType = CType(cmbDevice.SelectedIndex, Application.eDevices)
    End Sub
    ''' <summary>
    ''' The item text is parsed, so the stored range is always one of the values listed by
    ''' PopulateMeasRangeEtc.
    ''' </summary>
    Private Sub cmbMeasRange_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMeasRange.SelectedIndexChanged
        OwnerTest.MeasureRange = Single.Parse(cmbMeasRange.Text)
    End Sub
    ''' <summary>
    ''' Unlike the menu route, this refreshes the button and re-registers results immediately after
    ''' toggling.
    ''' </summary>
    Private Sub cmdDefineResults_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefineResults.Click
        CustomizeResults(Nothing, New EventArgs)
        cmdDefineResults.Checked = Not OwnerTest.ResultDefs.DefaultSelected
        OwnerTest.ResultDefs.RegisterResults(OwnerTest.colResultNames)
    End Sub
    ''' <summary>
    ''' Same pattern as btnStress, for the preconditioning items.
    ''' </summary>
    Private Sub cmdPrecond_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrecond.Click
        OwnerTest.Precond.ShowForm()
        cmdPrecond.Checked = OwnerTest.Precond.HasEnabledStressItems
    End Sub
    ''' <summary>
    ''' Runs through the base class's Activate hook set in Load; it refreshes the menus and re-reads
    ''' the title from the current TestID and UserName, and returns early once OwnerTest has been
    ''' released.
    ''' </summary>
    Private Sub myActivate()
        If OwnerTest Is Nothing Then Exit Sub
        GetActiveQSTMenus()
        grfdata.PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
    End Sub
    ''' <summary>
    ''' Parameters are stored before OwnerTest is cleared, because the reference is needed for the
    ''' call.
    ''' </summary>
    Private Sub ucTransvVB_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        OwnerTest.StoreParameters()
        OwnerTest = Nothing
    End Sub
    ''' <summary>
    ''' When the magnet reports no Z support, the whole control is disabled and none of the setup
    ''' below runs.
    ''' </summary>
    Private Sub frmTransverseVBias_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim RangeIndex As Integer
        If Me.OwnerTest IsNot Nothing Then
            If Not CBool(FieldSplit.GetCustom("ZAvailable", Nothing)) Then
                Me.Enabled = False
                qst.UserMsgBox("The current magnet hardware/configuration does not support the test.", MsgBoxStyle.OkOnly, ErrModID, 0)
                Return
            End If
            Try
                ' Channels are rebuilt and listed before RestoreParameters, and setting each combo
                ' below raises its SelectedIndexChanged handler, which writes the value straight
                ' back into OwnerTest.
                OwnerTest.RebuildChannels()
                cmbDevice.Items.Clear()
                For Each devName As String In OwnerTest.ChannelTypes
                    Me.cmbDevice.Items.Add(devName)
                Next
                OwnerTest.RestoreParameters()
                RefreshucITImage(Nothing, Nothing)
                txtAvg.Text = CStr(OwnerTest.Average)
                txtCycles.Text = CStr(OwnerTest.Cycles)
                txtVBias.Text = CStr(OwnerTest.VBias)
                txtSweepCenter.Text = CStr(OwnerTest.SweepCenter)
                txtCoarseSweep.Text = CStr(OwnerTest.CoarseSweep)
                txtCoarseInc.Text = CStr(OwnerTest.CoarseInc)
                txtFineInc.Text = CStr(OwnerTest.FineInc)
                txtFineSweep.Text = CStr(OwnerTest.FineSweep)
                cmbAmpUnits.SelectedIndex = OwnerTest.AmpUnits
                cmbCycleCharting.SelectedIndex = OwnerTest.ChartOption
                txtMeasureMRRat.Text = CStr(OwnerTest.MeasureMRRAt)
                chk4PtCorrection.Checked = OwnerTest.Apply4ptcorrection
                chkThermalComp.Checked = OwnerTest.ThermalComp
                txtXYAngle.Text = CStr(OwnerTest.XYAngle)
                txtXYField.Text = CStr(OwnerTest.XYField)
                cmbChnl.SelectedIndex = OwnerTest.MRChan
                Call PopulateMeasRangeEtc(OwnerTest.getBrdRev())
                ' Items are listed from largest to smallest, so the loop keeps the last, and so
                ' the smallest, range that is not below MeasureRange. For a 370 board and a range
                ' of 4, entries 325 down to 5 qualify, index 4 ("5") is chosen, and its handler
                ' sets MeasureRange to 5. A range above every entry leaves index 0.
                RangeIndex = 0
                For i = 0 To cmbMeasRange.Items.Count - 1
                    If OwnerTest.MeasureRange <= myVal(cmbMeasRange.Items(i).ToString()) Then RangeIndex = i
                Next i
                cmbMeasRange.SelectedIndex = RangeIndex
                cmbForwCurveOption.SelectedIndex = CInt(OwnerTest.ForwardCurveOption)
                btnStress.Checked = OwnerTest.Stress.HasEnabledStressItems
                cmdPrecond.Checked = OwnerTest.Precond.HasEnabledStressItems
                cmdDefineResults.Checked = Not OwnerTest.ResultDefs.DefaultSelected
                grfdata.PeString.YAxisLabel = "Amplitude (" & OwnerTest.ampunitstr(OwnerTest.AmpUnits) & ")"
                ' A stored device index past the end of the rebuilt list leaves the combo
                ' unselected and only shows a message.
                If OwnerTest.DeviceType < cmbDevice.Items.Count Then
                    cmbDevice.SelectedIndex = OwnerTest.DeviceType
                Else
                    MyMesgBox("[frmPerpTransvVBias: ] Device is not available in current configuration.", MessageBoxButtons.OK, "MagneticSensor", MessageBoxIcon.Asterisk)
                End If
                Activate = AddressOf Me.myActivate
                myActivate()
            Catch exp As Exception
                ExceptionHandler("Load", exp, ErrModID)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Zooming in switches to points with a best-fit line; zooming out restores the plain line.
    ''' </summary>
    Private Sub grfdata_ZoomIn(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grfdata.PeZoomIn
        grfdata.PePlot.Method = SGraphPlottingMethod.PointsPlusBestFitLine
    End Sub
    ''' <summary>
    ''' Because the property is passed ByRef, VB copies the parsed result back even when parsing
    ''' fails, so text that is not a number stores 0. The box is then reloaded from what the
    ''' property kept.
    ''' </summary>
    Private Sub txtAvg_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAvg.Leave
        Short.TryParse(txtAvg.Text, OwnerTest.Average)
        txtAvg.Text = CStr(OwnerTest.Average)
    End Sub
    Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.Leave
        Integer.TryParse(txtCycles.Text, OwnerTest.Cycles)
        txtCycles.Text = CStr(OwnerTest.Cycles)
    End Sub
    Private Sub txtFineSweep_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFineSweep.Leave
        Single.TryParse(txtFineSweep.Text, OwnerTest.FineSweep)
        txtFineSweep.Text = CStr(OwnerTest.FineSweep)
    End Sub
    Private Sub txtFineInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFineInc.Leave
        Single.TryParse(txtFineInc.Text, OwnerTest.FineInc)
        txtFineInc.Text = CStr(OwnerTest.FineInc)
    End Sub
    Private Sub txtCoarseSweep_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoarseSweep.Leave
        Single.TryParse(txtCoarseSweep.Text, OwnerTest.CoarseSweep)
        txtCoarseSweep.Text = CStr(OwnerTest.CoarseSweep)
        OwnerTest.FineSweep = OwnerTest.FineSweep        'CALL TO ENSURE FINE SWEEP APPROPRIATE
        ' The box shows whatever the FineSweep setter kept after the new coarse sweep was applied.
        txtFineSweep.Text = CStr(OwnerTest.FineSweep)
    End Sub
    Private Sub txtCoarseInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoarseInc.Leave
        Single.TryParse(txtCoarseInc.Text, OwnerTest.CoarseInc)
        txtCoarseInc.Text = CStr(OwnerTest.CoarseInc)
    End Sub
    Private Sub txtMeasureMRRat_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMeasureMRRat.Leave
        Single.TryParse(txtMeasureMRRat.Text, OwnerTest.MeasureMRRAt)
        txtMeasureMRRat.Text = CStr(OwnerTest.MeasureMRRAt)
    End Sub
    Private Sub txtSweepCenter_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSweepCenter.Leave
        Single.TryParse(txtSweepCenter.Text, OwnerTest.SweepCenter)
        txtSweepCenter.Text = CStr(OwnerTest.SweepCenter)
    End Sub
    Private Sub txtVBias_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtVBias.Leave
        Single.TryParse(txtVBias.Text, OwnerTest.VBias)
        txtVBias.Text = CStr(OwnerTest.VBias)
    End Sub
    Private Sub grfdata_Zoomout(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grfdata.PeZoomOut
        grfdata.PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Line
    End Sub
    Private Sub chk4PtCorrection_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk4PtCorrection.CheckedChanged
        OwnerTest.Apply4ptcorrection = chk4PtCorrection.Checked
    End Sub
    Private Sub cmbForwCurveOption_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbForwCurveOption.SelectedIndexChanged
        OwnerTest.ForwardCurveOption = CType(cmbForwCurveOption.SelectedIndex, clsPerpTransvVBias.eForwCurveOpt)
    End Sub
    ''' <summary>
    ''' ShowDataObj returns the iterator control through its ByRef argument, and the button state is
    ''' refreshed when that control is disposed.
    ''' </summary>
    Private Sub btnIterator_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIterator.Click
        Dim tempIteratorUC As ucIterator = Nothing
        ucIterator.ShowDataObj(tbResults, tempIteratorUC, OwnerTest.Iterator)
        AddHandler tempIteratorUC.Disposed, AddressOf RefreshucITImage
    End Sub
    ''' <summary>
    ''' It has the EventHandler signature so it can serve as the iterator's Disposed handler; Load
    ''' also calls it directly with Nothing arguments.
    ''' </summary>
    Public Sub RefreshucITImage(ByVal sender As Object, ByVal e As System.EventArgs)
        btnIterator.Checked = OwnerTest.Iterator.Enabled
    End Sub
    ''' <summary>
    ''' brdType comes from getBrdRev. Values 0 and 1 each list ten ranges in descending order and
    ''' set ISOLowRangeThreshold; any other value leaves the list empty and the threshold unchanged.
    ''' </summary>
    Public Sub PopulateMeasRangeEtc(ByVal brdType As Short)
        cmbMeasRange.Items.Clear()
        Select Case brdType
            Case 0 ' 370
                cmbMeasRange.Items.AddRange(New Object() {"325", "150", "50", "15", "5", "3.3", "1.5", "0.5", "0.15", "0.05"})
                ISOLowRangeThreshold = 5.0F
            Case 1 '371 or 371QT
                cmbMeasRange.Items.AddRange(New Object() {"70", "30", "10", "3", "1", "0.7", "0.3", "0.1", "0.03", "0.01"})
                ISOLowRangeThreshold = 1.0F
        End Select
    End Sub
#Region "New Iterator Installation "
    Private Sub chkThermalComp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkThermalComp.CheckedChanged
        OwnerTest.ThermalComp = chkThermalComp.Checked
    End Sub
    Private Sub txtXYAngle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtXYAngle.Leave
        Single.TryParse(txtXYAngle.Text, OwnerTest.XYAngle)
        txtXYAngle.Text = CStr(OwnerTest.XYAngle)
    End Sub
    ''' <summary>
    ''' The text is parsed into a local first, and a failed parse passes 0 to the validator. When
    ''' ValidateSweepPlaneField rejects the value for the XY plane, the box is replaced with the
    ''' value it returns through FieldVal before the result is stored in XYField.
    ''' </summary>
    Private Sub txtXYField_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtXYField.Leave
        Dim FieldVal As Single
        Dim fval As Single
        Single.TryParse(txtXYField.Text, fval)
        If Not modMain.ValidateSweepPlaneField(modMain.eGSweepPlane.XY, fval, FieldVal) Then
            txtXYField.Text = FieldVal.ToString
        End If
        Single.TryParse(txtXYField.Text, OwnerTest.XYField)
        txtXYField.Text = CStr(OwnerTest.XYField)
    End Sub
    ''' <summary>
    ''' The index is written and then read back, so the combo shows the channel that the MRChan
    ''' setter kept.
    ''' </summary>
    Private Sub cmbChnl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbChnl.SelectedIndexChanged
        OwnerTest.MRChan = CType(cmbChnl.SelectedIndex, clsPerpTransvVBias.eMRChan)
        cmbChnl.SelectedIndex = OwnerTest.MRChan
    End Sub
#End Region
End Class
