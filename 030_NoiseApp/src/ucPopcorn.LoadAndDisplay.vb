' Binds a popcorn-noise test object's settings to the text boxes, check boxes and combo boxes, and
' sets up three charts (3D, 2D scatter and digitizer time plot) and the result grids. RunTimeInit
' must run first, because it assigns OwnerTest, configures the 2D and digitizer charts and binds
' the sweep grid; the Load handler then restores the saved parameters and copies them into the
' controls. Each LostFocus handler parses its box with Val, writes the number to OwnerTest, then
' writes the stored value back so the box shows what the test kept. Results flow from
' OwnerTest.colResults through DisplayInfo and DisplayResults into the grids, and ClearResults
' returns every chart to a single zero point first. On disposal the parameters are stored and the
' owner reference is dropped.
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Reflection
Imports Quasi97

Partial Friend Class ucPopcorn
    Inherits System.Windows.Forms.UserControl
    Implements iQSTUserControl

    ''' <summary>
    ''' If RunTimeInit has not assigned OwnerTest, the handler returns at once and every control
    ''' keeps its designer default.
    ''' </summary>
    Private Sub frmPopcorn_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            If OwnerTest Is Nothing Then Exit Sub

            OwnerTest.UpdatePopSweepLabel()

            lblPreampGainVal.Text = CStr(Popcrn.PreampRdxRdyGain)

            ' The time unit in the rate threshold label comes from field 11 of popEE, and only
            ' when Popcrn.Present is true; otherwise the designer text stays.
            If Popcrn.Present Then lblRateThreshold.Text = "Rate Threshold (uV/" & Popcrn.popEE.EEGetField(11) & " ns):"

            ' cmbFilter must be filled here, before its SelectedIndex is set further down, or that
            ' assignment would be out of range and land in the Catch.
            InitFilterCMB(cmbFilter) 'initialize combobox items

            ' RestoreParameters runs before any property is read, so the controls show the
            ' restored values rather than the test's current ones.
            OwnerTest.RestoreParameters()

            txtCycles.Text = CStr(OwnerTest.Cycles)
            txtThreshold.Text = CStr(OwnerTest.Threshold)
            txtRateThreshold.Text = CStr(OwnerTest.RateThreshold)
            txtWriteCurrent.Text = CStr(OwnerTest.WriteCurrent)
            txtFreq.Text = CStr(OwnerTest.Frequency)
            txtWriteDuration.Text = CStr(OwnerTest.WriteDuration)
            txtDelayDuration.Text = CStr(OwnerTest.DelayDuration)
            txtReadDuration.Text = CStr(OwnerTest.ReadDuration)
            txtCycleDelay.Text = CStr(OwnerTest.CycleDelayDuration)
            ' IIf returns 1 or 0 as Object, and the assignment converts these to True or False for
            ' Checked.
            chkAmpQual.Checked = IIf(OwnerTest.AmpQualify, 1, 0)
            chkRateQual.Checked = IIf(OwnerTest.RateQualify, 1, 0)
            chkBiasOnDuringWrite.Checked = IIf(OwnerTest.BiasOnDuringWrite, 1, 0)
            chkMultiEventPerCycle.Checked = IIf(OwnerTest.MultiEventsPerCycle, 1, 0)
            chkDigitize.Checked = IIf(OwnerTest.DigitizePulse, 1, 0)
            chkNoWrite.Checked = IIf(OwnerTest.NoWrite, 1, 0)
            chkMeasureResistance.Checked = IIf(OwnerTest.MeasureResistance, 1, 0)

            txtField.Text = CStr(OwnerTest.Field)

            ' Each index assignment raises SelectedIndexChanged; cmbFieldType's handler writes the
            ' same value back to OwnerTest.FieldType. An index outside the combo's item range
            ' throws and is reported through ExceptionHandler.
            cmbFilter.SelectedIndex = OwnerTest.UnivFilter
            cmbTestMode.SelectedIndex = OwnerTest.TestMode
            cmbFieldType.SelectedIndex = OwnerTest.FieldType
            tabPopcorn.SelectedIndex = OwnerTest.PlotOption

            ' The digitizer plot holds a single zero point until onNewRawDataAvailable loads real
            ' data.
            grfDigitizer.PeData.X(0, -1) = 0
            grfDigitizer.PeData.Y(0, -1) = 0
            grfDigitizer.PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
            ' The bias-on-during-write option can only be changed when the hardware reports
            ' ValidForBEControl.
            chkBiasOnDuringWrite.Enabled = QST.QSTHardware.ValidForBEControl

            'reset 3d plot
            grfdata3d.PeData.Subsets = 1
            grfdata3d.PeData.Points = 1
            grfdata3d.PeData.Y(0, -1) = 0
            grfdata3d.PeData.X(0, -1) = 0
            grfdata3d.Invalidate()


            'Since the QSTNET testObjects don't have a handle to the containing usercontrol
            'to refresh the menu, we add a method invoker to the activate event 

            Activate = New System.Windows.Forms.MethodInvoker(AddressOf myActivate)
            ' Calling myActivate right away updates the menu for the newly loaded control without
            ' waiting for an activate event.
            myActivate()

        Catch ex As Exception
            ExceptionHandler("Load", ex, errmodid)
        End Try
    End Sub

    Private Sub txtCycleDelay_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycleDelay.LostFocus
        ' Val reads only the leading number and gives 0 for text that does not start with one, so
        ' "12abc" stores 12 and "abc" stores 0. Writing the property back shows the value the test
        ' actually holds.
        OwnerTest.CycleDelayDuration = CSng(Val(txtCycleDelay.Text))
        txtCycleDelay.Text = CStr(OwnerTest.CycleDelayDuration)
    End Sub

    Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.LostFocus
        ' Val returns a Double, so it is clamped to the Integer range before CInt; "1e12" becomes
        ' Integer.MaxValue instead of raising OverflowException. CInt rounds halves to even, so
        ' 2.5 stores 2.
        OwnerTest.Cycles = CInt(Math.Max(Integer.MinValue, Math.Min(Integer.MaxValue, Val(txtCycles.Text))))
        txtCycles.Text = CStr(OwnerTest.Cycles)
    End Sub

    Private Sub txtDelayDuration_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDelayDuration.LostFocus
        ' With Digitize Pulse on, read plus delay must fit within the write duration. Example:
        ' Read 5, Write 10, new delay 6 gives 11 > 10, so the message is shown and DelayDuration
        ' keeps its old value, which the next line puts back in the box. `And` evaluates both
        ' sides.
        If OwnerTest.ReadDuration + Val(txtDelayDuration.Text) > OwnerTest.WriteDuration And OwnerTest.DigitizePulse Then
            UTILS.MyMesgBox("Write duration cannot be less than Read + Delay duration when Digitize Pulse is enabled.  Setting Write duration to Read + Write duration", MsgBoxStyle.SystemModal, My.Application.Info.Title)
        Else
            OwnerTest.DelayDuration = CSng(Val(txtDelayDuration.Text))
        End If

        txtDelayDuration.Text = CStr(OwnerTest.DelayDuration)
        ' The write duration box is refreshed from OwnerTest as well, since it sits beside the
        ' durations checked above.
        txtWriteDuration.Text = CStr(OwnerTest.WriteDuration)   'print possibly new write duration
    End Sub

    Private Sub txtField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtField.LostFocus
        OwnerTest.Field = CSng(Val(txtField.Text))
        txtField.Text = CStr(OwnerTest.Field)
    End Sub

    Private Sub txtFreq_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFreq.LostFocus
        OwnerTest.Frequency = CSng(Val(txtFreq.Text))
        txtFreq.Text = CStr(OwnerTest.Frequency)
    End Sub

    Private Sub txtRateThreshold_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRateThreshold.LostFocus
        OwnerTest.RateThreshold = CSng(Val(txtRateThreshold.Text))
        txtRateThreshold.Text = CStr(OwnerTest.RateThreshold)
    End Sub

    Private Sub txtReadDuration_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReadDuration.LostFocus
        ' The same rule as for the delay, with the new read value in place of the stored one:
        ' Delay 2, Write 10, new read 9 gives 11 > 10, so ReadDuration is left unchanged.
        If Val(txtReadDuration.Text) + OwnerTest.DelayDuration > OwnerTest.WriteDuration And OwnerTest.DigitizePulse Then
            UTILS.MyMesgBox("Write duration cannot be less than Read + Delay duration when Digitize Pulse is enabled.  Setting Write duration to Read + Write duration", MsgBoxStyle.SystemModal, My.Application.Info.Title)
        Else
            OwnerTest.ReadDuration = CSng(Val(txtReadDuration.Text))
        End If

        txtReadDuration.Text = CStr(OwnerTest.ReadDuration)
        txtWriteDuration.Text = CStr(OwnerTest.WriteDuration) 'display new value
    End Sub

    Private Sub txtThreshold_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtThreshold.LostFocus
        OwnerTest.Threshold = CSng(Val(txtThreshold.Text))
        txtThreshold.Text = CStr(OwnerTest.Threshold)
    End Sub

    Private Sub txtWriteCurrent_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWriteCurrent.LostFocus
        OwnerTest.WriteCurrent = CSng(Val(txtWriteCurrent.Text))
        txtWriteCurrent.Text = CStr(OwnerTest.WriteCurrent)
    End Sub

    Private Sub txtWriteDuration_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWriteDuration.LostFocus
        ' The write duration is stored without checking it against read plus delay.
        OwnerTest.WriteDuration = CSng(Val(txtWriteDuration.Text))
        txtWriteDuration.Text = CStr(OwnerTest.WriteDuration)
    End Sub

    ''' <summary>
    ''' StoreParameters saves the settings so that RestoreParameters in a later Load can bring them
    ''' back. Setting OwnerTest to Nothing makes a repeated Disposed skip the store.
    ''' </summary>
    Private Sub ucPopcorn_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not OwnerTest Is Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub

    ''' <summary>
    ''' OwnerTestKey is set before the cast, so it stays assigned even if the object is not a
    ''' clsPopcornTest and CType throws into the Catch. StatsToHide is copied from the options
    ''' before RefreshStatColumns reads it at the end.
    ''' </summary>
    Public Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET) Implements Quasi97.iQSTUserControl.RunTimeInit
        Try
            OwnerTestKey = OwnerTestptr.Key
            OwnerTest = CType(OwnerTestptr, clsPopcornTest)
            Activate = New System.Windows.Forms.MethodInvoker(AddressOf myActivate)
            OwnerTestptr.StatsToHide = QST.OptionsParameters.ExportStatsFromOptions

            'show popcorn instead of value in row labels (2D plot)
            With grfdata2D
                .PeString.YAxisLabel = "Popcorn"
                .PeString.XAxisLabel = "" 'No Xaxis label
                .PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Scatter
                .PePlot.MethodII = Gigasoft.ProEssentials.Enums.SGraphPlottingMethodII.Scatter

                .PePlot.PointSize = Gigasoft.ProEssentials.Enums.PointSize.Micro
                .PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
                .PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
                .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
                .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
                .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
                .PeGrid.Configure.AutoMinMaxPadding = 5

                .PeConfigure.PrepareImages = True
                ' Points whose Y equals -1 or whose X equals -1e9 are treated as null data by the
                ' chart and are not drawn.
                .PeData.SubsetByPoint = True
                .PeData.NullDataValueX = -1000000000.0
                .PeData.NullDataValue = -1.0
                .PeData.Points = 1

                .PeAnnotation.Show = True
                .PePlot.Option.CurveGranularity = Gigasoft.ProEssentials.Enums.CurveGranularity.Medium
                .PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None

                .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
                .PeLegend.SubsetsToLegend(0) = -1

                ' ReinitializeResetImage applies the property changes above before the chart is
                ' invalidated for repainting.
                .PeFunction.ReinitializeResetImage()
                .Invalidate()
            End With
            'init sweep array data grid
            colSweepOpt.DataSource = [Enum].GetValues(GetType(swArrayItem.SwOption))
            ' The option column lists every SwOption value, and the grid is bound directly to
            ' OwnerTest.SweepArray, so edits in the grid change the test's sweep list.
            SwArrayItemBindingSource.DataSource = OwnerTest.SweepArray

            'initialize time domain plot
            With grfDigitizer
                .PeString.YAxisLabel = "Amplitude (uV)"
                .PeString.XAxisLabel = "Time (us)"
                .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
                .PeUserInterface.Allow.ZoomStyle = Gigasoft.ProEssentials.Enums.ZoomStyle.FilledRect

                .PeUserInterface.HotSpot.Subset = True
            End With

            ' Hides the statistic columns named in StatsToHide.
            clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)

        Catch ex As Exception
            ExceptionHandler("RunTimeInit", ex, errmodid)
        End Try
    End Sub

    Private Sub cmbFieldType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFieldType.SelectedIndexChanged
        ' The combo index is stored as the field type, so the order of the combo items has to
        ' match FieldType's numbering.
        OwnerTest.FieldType = CShort(cmbFieldType.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Events has two rows, and each column i is one subset, labelled "row0-row1"; for example a
    ''' column holding 3 and 7 is labelled "3-7". xData and yData hold the points for all subsets
    ''' and are loaded in one call each. When Events is Nothing, the chart is cut to one point and
    ''' the method returns without redrawing.
    ''' </summary>
    Private Sub onNewRawDataAvailable(ByVal Events(,) As Integer, ByVal pts As Integer, ByVal xData() As Single, ByVal yData() As Single, _
                                       ByVal maxX As Single, ByVal maxY As Single)
        Try
            With grfDigitizer
                'Set Limits
                If Events Is Nothing Then
                    .PeData.Subsets = 1
                    .PeData.Points = 1
                    Exit Sub
                End If

                ' The subset count comes from the second dimension: UBound 2 gives 3 subsets.
                .PeData.Subsets = 1 + UBound(Events, 2)
                .PeData.Points = pts

                ' A nonzero maximum fixes a symmetric scale, for example maxY 50 gives -50 to 50;
                ' zero returns the axis to automatic scaling.
                If maxY <> 0 Then
                    .PeGrid.Configure.ManualMinY = -maxY
                    .PeGrid.Configure.ManualMaxY = maxY
                    .PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.MinMax
                Else
                    .PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
                End If

                If maxX <> 0 Then
                    .PeGrid.Configure.ManualMinX = -maxX
                    .PeGrid.Configure.ManualMaxX = maxX
                    .PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.MinMax
                Else
                    .PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
                End If

                'Set the Data unsorted
                Gigasoft.ProEssentials.Api.PEvsetEx(.PeSpecial.HObject, 2135, 0, UBound(xData) + 1, xData, 0) 'load the X array
                Gigasoft.ProEssentials.Api.PEvsetEx(.PeSpecial.HObject, 2140, 0, UBound(yData) + 1, yData, 0) 'load the Y array

                For i As Integer = 0 To UBound(Events, 2)
                    .PeString.SubsetLabels(i) = CStr(Events(0, i)) & "-" & CStr(Events(1, i))
                    .PePlot.SubsetLineTypes(i) = Gigasoft.ProEssentials.Enums.LineType.ThinSolid
                    ' Colours repeat through SubColors; with 4 colours, subset 5 uses 5 Mod 4 = 1.
                    .PePlot.SubsetColors(i) = SubColors(i Mod SubColors.Length())
                Next i

                ' Legend handling differs when only one subset exists (UBound 0).
                If UBound(Events, 2) = 0 Then '0 base
                    .PeLegend.SubsetsToLegend(0) = 0
                Else
                    .PeLegend.SubsetsToLegend(-1) = 0
                End If
                .PeData.RandomSubsetsToGraph(0) = -1 'Show All Subsets

                .PeFunction.ReinitializeResetImage()
                .Invalidate()
            End With
        Catch ex As Exception
            ExceptionHandler("NewRawDataAvail", ex, errmodid)
        End Try
    End Sub

    Private Sub grdSweep_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdSweep.DataError
        ' The grid's data errors are cancelled here instead of being passed on.
        e.Cancel = True
    End Sub

    Private Sub grdSweep_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdSweep.EditingControlShowing
        Try
            ' The control is cast to ComboBox when it is a dgvEditControl, and its list is rebuilt
            ' each time from UpdatePopSweepLabel, so it always shows the current field labels.
            If TypeOf e.Control Is dgvEditControl Then
                Dim panel As ComboBox = DirectCast(e.Control, ComboBox)
                panel.Items.Clear()
                'Add the field labels to the popup combo list
                panel.Items.AddRange(OwnerTest.UpdatePopSweepLabel.ToArray)
            End If
        Catch ex As Exception
            ExceptionHandler("EditControlShowing ", ex, errmodid)
        End Try
    End Sub

    ''' <summary>
    ''' PlotOption selects the chart: 1 is the digitizer, 2 the 2D plot, and any other value the 3D
    ''' plot. Sizes are given in millimetres and multiplied by 100, so 80 mm becomes 8000.
    ''' </summary>
    Public Function GetChart(ByVal SizeXmm As Integer, ByVal SizeYmm As Integer) As Image Implements iQSTUserControl.GetChart
        If Me.InvokeRequired Then
            'GetChart may be called from a thread other than the UI thread;
            'marshal the call to the UI thread through the GetChart delegate.
            Return CType(Me.Invoke(ptrGetChart, SizeXmm, SizeYmm), Image)
        Else
            ' DoEvents lets pending paint messages run before the chart is rendered to a metafile.
            System.Windows.Forms.Application.DoEvents()
            'need to call the pe for the active tab
            Dim mstream As System.IO.MemoryStream

            If OwnerTest.PlotOption = 1 Then
                mstream = grfDigitizer.PeFunction.Image.EmfToStream(100 * SizeXmm, 100 * SizeYmm, Gigasoft.ProEssentials.Enums.EmfType.EmfPlusDual, Gigasoft.ProEssentials.Enums.EmfDC.AutoInches, True)
            ElseIf OwnerTest.PlotOption = 2 Then
                mstream = grfdata2D.PeFunction.Image.EmfToStream(100 * SizeXmm, 100 * SizeYmm, Gigasoft.ProEssentials.Enums.EmfType.EmfPlusDual, Gigasoft.ProEssentials.Enums.EmfDC.AutoInches, True)
            Else
                mstream = grfdata3d.PeFunction.Image.EmfToStream(100 * SizeXmm, 100 * SizeYmm, Gigasoft.ProEssentials.Enums.EmfType.EmfPlusDual, Gigasoft.ProEssentials.Enums.EmfDC.AutoInches, True)
            End If

            ' The image reads from its own copy of the data, which must stay open while the image is used.
            Dim bmp As Image = Image.FromStream(New System.IO.MemoryStream(mstream.ToArray()))
            ' Closing the source stream is fine because the image reads from the copied stream,
            ' which stays open.
            mstream.Close()
            Return bmp

        End If
    End Function

    Public ReadOnly Property LongLabel() As String Implements iQSTUserControl.LongLabel
        Get
            ' The long and short labels both return TestIDandSetup.
            Return OwnerTest.TestIDandSetup
        End Get
    End Property

    Public ReadOnly Property ShortLabel() As String Implements iQSTUserControl.ShortLabel
        Get
            Return OwnerTest.TestIDandSetup
        End Get
    End Property

    Public ReadOnly Property MenuPTR() As System.Windows.Forms.UserControl Implements iQSTUserControl.MenuPTR
        Get
            Return Me
        End Get
    End Property

    Sub PickResult(rsidx As Short) Implements iQSTUserControl.PickResult
        ' Wraps the single index in an array for DisplayResults.
        DisplayResults(New Int32() {rsidx})
    End Sub

    ''' <summary>
    ''' Only the first entry of rsList is used. Nothing becomes a one-element array holding 0, so
    ''' the first result is shown. An index at or past colResults.Count clears all the grids.
    ''' </summary>
    Sub DisplayResults(Optional ByVal rsList() As Integer = Nothing)
        If rsList Is Nothing Then ReDim rsList(0)
        Dim rsidx As Integer = rsList(0)
        If rsidx < OwnerTest.colResults.Count Then
            Dim prec As ResultNet = OwnerTest.colResults(rsidx)
            ' Old bindings are cleared before the grids get their new data sources.
            clsQSTTestNET.ClearBindings(BindingContext, New DataGridView() {grdStats, grdResultParams, grdResults})

            grdResults.DataSource = prec.Data.DefaultView
            ' Missing stats columns are added by copying column 1's cell template, so grdStats
            ' must already have at least two columns. Example: 5 existing columns and 7 result
            ' columns adds columns 5 and 6.
            If grdStats.Columns.Count < prec.Results.Columns.Count Then
                For i As Integer = grdStats.Columns.Count To prec.Results.Columns.Count - 1
                    Dim nm As String = prec.Results.Columns(i).ColumnName
                    grdStats.Columns.Add(New DataGridViewColumn(grdStats.Columns(1).CellTemplate) With {.HeaderText = nm, .DataPropertyName = nm})
                Next

            End If
            grdStats.DataSource = prec.Results.DefaultView

            ' Wrapping Parameters in a BindingList lets the grid show them as key/value rows.
            grdResultParams.DataSource = New System.ComponentModel.BindingList(Of KeyValuePair(Of String, Object))(prec.Parameters)

            TestGradeTypeBindingSource.DataSource = prec.Grades
            TestGradeTypeBindingSource.ResetBindings(False)

            ShowSubsets(rsList) ' Show-hide the requested subsets
        Else
            grdResults.DataSource = Nothing
            grdStats.DataSource = Nothing
            grdResultParams.DataSource = Nothing
            TestGradeTypeBindingSource.DataSource = Nothing
        End If
    End Sub

    Private Sub ShowSubsets(rslist() As Integer)
        ' The rslist argument is not read; only the chart on the selected tab (0 for 3D, 2 for 2D,
        ' any other for the digitizer) is reinitialized and repainted.
        If tabPopcorn.SelectedIndex = 2 Then
            grfdata2D.PeFunction.ReinitializeResetImage()
            grfdata2D.Invalidate()
        ElseIf tabPopcorn.SelectedIndex = 0 Then
            grfdata3d.PeFunction.ReinitializeResetImage()
            grfdata3d.Invalidate()
        Else
            grfDigitizer.PeFunction.ReinitializeResetImage()
            grfDigitizer.Invalidate()
        End If

    End Sub

    Public Sub DisplayInfo()
        ' ResetBindings(False) refreshes the bound controls because only the list contents
        ' changed, not its schema.
        ClsTestResultBindingSource.DataSource = OwnerTest.colResults
        ClsTestResultBindingSource.ResetBindings(False)

        ' The subtitles of all three charts come from the first result only.
        If OwnerTest.colResults.Count > 0 Then
            Dim prec As ResultNet = OwnerTest.colResults(0)
            grfdata2D.PeString.SubTitle = "ID=" & prec.PartID & " Hd=" & prec.Head & " DR=" & prec.DataReference
            grfdata3d.PeString.SubTitle = "ID=" & prec.PartID & " Hd=" & prec.Head & " DR=" & prec.DataReference
            grfDigitizer.PeString.SubTitle = "ID=" & prec.PartID & " Hd=" & prec.Head & " DR=" & prec.DataReference
        End If
    End Sub

    Public Sub ClearResults(Optional ByVal DoRefreshMenu As Boolean = False)
        'Clear fundamental variable
        FirstSubsetIDX.Clear()
        FirstSubsetIDX.Insert(0, 0)

        grfDigitizer.PeData.Subsets = 1
        grfDigitizer.PeData.Points = 1
        grfDigitizer.PeData.X(0, -1) = 0
        grfDigitizer.PeData.Y(0, -1) = 0

        ' Repainting happens only when DoRefreshMenu is true; otherwise the charts keep showing
        ' old images until a later reinitialize.
        If DoRefreshMenu Then
            grfDigitizer.PeFunction.ReinitializeResetImage()
            grfDigitizer.Refresh()
        End If


        'clear data object
        'clear old data
        grfdata2D.PeData.Subsets = 1
        grfdata2D.PeData.Points = 1
        grfdata2D.PeData.X(0, 0) = 0
        grfdata2D.PeData.Y(0, 0) = 0
        'refresh menu

        If DoRefreshMenu Then
            grfdata2D.PeFunction.ReinitializeResetImage()
            grfdata2D.Refresh()
        End If

        grfdata3d.PeData.Subsets = 1
        grfdata3d.PeData.Points = 1

        grfdata3d.PeData.Y(0, -1) = 0
        grfdata3d.PeData.X(0, -1) = 0
        If DoRefreshMenu Then
            grfdata3d.PeFunction.ReinitializeResetImage()
            ' For the 3D chart, the polygons are rebuilt before it is refreshed.
            Gigasoft.ProEssentials.Api.PEreconstruct3dpolygons(grfdata3d.PeSpecial.HObject)
            grfdata3d.Refresh()
        End If

        ' DisplayInfo rebinds the results list. DisplayResults with no list uses index 0, which
        ' clears the grids when colResults is empty.
        DisplayInfo()
        DisplayResults()
        NumberOfPointsChanged = False
    End Sub


End Class
