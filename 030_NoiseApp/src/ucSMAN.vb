' Provides the settings and results panel for a noise measurement test, linking on-screen controls
' to a clsSMAN object that holds the parameters. RunTimeInit must run first: it binds the test
' object, moves the parameter panel into the split layout and sets up the noise-versus-field graph
' and its legend. Load then restores the stored parameters and copies them into the controls.
' After that, each checkbox or combo change and each text box losing focus writes the value back
' to the test object and shows what it holds. Disposal stores the parameters and drops the test
' reference.
Option Strict Off
Option Explicit On
Imports Quasi97
Imports Gigasoft.ProEssentials.Enums
Partial Friend Class ucSMAN
	Inherits Quasi97.ucGenericTestForm
	
	
	''' <summary>
	''' Test object that all handlers read and write; it is set by RunTimeInit and cleared on
	''' disposal, so myActivate checks it for Nothing.
	''' </summary>
	Public OwnerTest As clsSMAN
	''' <summary>
	''' Prefix passed to ExceptionHandler so errors from this control can be told apart.
	''' </summary>
	Private Const ErrModID As String = "ucSMAN: "
	
	Private Sub btnPreConditioning_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPreConditioning.Click
		OwnerTest.PreConditioning.ShowForm()
		' Refreshed after ShowForm returns, so the icon is checked only if the dialog left at
		' least one stress item enabled.
		btnPreConditioning.Image = CType(IIf(OwnerTest.PreConditioning.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked), System.Drawing.Image)
	End Sub
	
	Private Sub chkBiasOnDuringWrite_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBiasOnDuringWrite.CheckedChanged
        OwnerTest.BiasOnDuringWrite = chkBiasOnDuringWrite.Checked
        ' Reads the value back from the test object, so the box shows the stored value even if the
        ' object did not take the new one.
        chkBiasOnDuringWrite.Checked = OwnerTest.BiasOnDuringWrite
	End Sub
	
	Private Sub chkEnaEarlyAbort_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnaEarlyAbort.CheckedChanged
		OwnerTest.EnaEarlyAbort = chkEnaEarlyAbort.Checked
	End Sub
	
	Private Sub chkEnaInitThr_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnaInitThr.CheckedChanged
		OwnerTest.EnaInitThr = chkEnaInitThr.Checked
	End Sub
	
	Private Sub chkFixedField_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFixedField.CheckedChanged
        Dim bValue As Boolean = chkFixedField.Checked
		OwnerTest.EnableFixedField = bValue
		' With a fixed field only the From value stays editable, so the To and Increment boxes are
		' turned off together.
		txtToField.Enabled = Not bValue
		txtIncField.Enabled = Not bValue
	End Sub
	
	Private Sub chkNoWrite_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNoWrite.CheckedChanged
		OwnerTest.NoWrite = chkNoWrite.Checked
	End Sub
	
	Private Sub cmbFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFilter.SelectedIndexChanged
		' The list index is stored as the filter number, so the order of items from InitFilterCMB
		' must match the filter numbering.
		OwnerTest.UnivFilter = CShort(cmbFilter.SelectedIndex)
	End Sub
	
	Sub myActivate()
		Try
			' Returns quietly if activation happens after disposal has cleared OwnerTest, or
			' before RunTimeInit has set it.
			If OwnerTest Is Nothing Then Exit Sub
			
			
			Text = OwnerTest.TestID & "." & OwnerTest.UserName
            btnPreConditioning.Image = CType(IIf(OwnerTest.PreConditioning.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked), System.Drawing.Image)
			lblPreampGainVal.Text = Popcrn.PreampRdxRdyGain
			
			
		Catch ex As System.Exception
			ExceptionHandler("Activate", ex, ErrModID)
		End Try
	End Sub
	
	Private Sub frmSMAN_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Try
            ' The combo must be filled before SelectedIndex is set below, or the index would be
            ' out of range.
            InitFilterCMB(cmbFilter)
			' Stored values are loaded before any control is filled, so the controls show the
			' restored settings.
			OwnerTest.RestoreParameters()
			lblPreampGainVal.Text = CStr(Popcrn.PreampRdxRdyGain)
			' Setting SelectedIndex raises SelectedIndexChanged, which writes the same value back
			' to UnivFilter.
			cmbFilter.SelectedIndex = OwnerTest.UnivFilter
			txtCycles.Text = OwnerTest.Cycles.ToString()
			txtWriteDuration.Text = OwnerTest.WriteDuration.ToString()
			txtDelayDuration.Text = OwnerTest.DelayDuration.ToString()
			txtReadDuration.Text = OwnerTest.ReadDuration.ToString()
			txtWriteCurrent.Text = OwnerTest.WriteCurrent.ToString()
			txtFreq.Text = OwnerTest.Frequency.ToString()
			txtFromField.Text = OwnerTest.FromField.ToString()
			txtToField.Text = OwnerTest.ToField.ToString()
			txtIncField.Text = OwnerTest.IncField.ToString()
			txtInitThr.Text = OwnerTest.InitThr.ToString()
			txtEarlyAbortVal.Text = OwnerTest.EarlyAbortVal.ToString()
			' Setting Checked to a new value raises CheckedChanged, so the handlers above run
			' during load; for the fixed-field box this also sets whether the To and Increment
			' boxes are enabled.
			chkNoWrite.Checked = CBool(IIf(OwnerTest.NoWrite, 1, 0))
			chkBiasOnDuringWrite.Checked = CBool(IIf(OwnerTest.BiasOnDuringWrite, 1, 0))
			chkEnaInitThr.Checked = CBool(IIf(OwnerTest.EnaInitThr, 1, 0))
			chkFixedField.Checked = CBool(IIf(OwnerTest.EnableFixedField, 1, 0))
			chkEnaEarlyAbort.Checked = CBool(IIf(OwnerTest.EnaEarlyAbort, 1, 0))
			chkBiasOnDuringWrite.Enabled = hdwBiasOFFDuringWriteSupport()
			
			' Stores the refresh routine so it can be called again on later activations, then runs
			' it once now.
			Activate = New MethodInvoker(AddressOf myActivate)
			myActivate()
			
		Catch ex As System.Exception
			ExceptionHandler("Load", ex, ErrModID)
		End Try
		
	End Sub
	
	
	Private Sub txtInitThr_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtInitThr.LostFocus
		' Val reads only the leading number, so "12abc" gives 12 and "abc" gives 0; the box is
		' then rewritten with the value the test object holds.
		OwnerTest.InitThr = CSng(Val(txtInitThr.Text))
        txtInitThr.Text = CStr(OwnerTest.InitThr)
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
		' After ReadDuration is set, the Cycles and WriteDuration boxes are also refreshed from
		' the test object, so they show whatever it now holds.
		txtCycles.Text = CStr(OwnerTest.Cycles)
		txtWriteDuration.Text = CStr(OwnerTest.WriteDuration)
	End Sub
	
	Private Sub txtWriteCurrent_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWriteCurrent.LostFocus
		OwnerTest.WriteCurrent = CSng(Val(txtWriteCurrent.Text))
		txtWriteCurrent.Text = CStr(OwnerTest.WriteCurrent)
	End Sub
	
	Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.LostFocus
		' Val returns a Double, so it is clamped to the Integer range before CInt; for example
		' "1e12" becomes 2147483647 instead of overflowing.
		OwnerTest.Cycles = CInt(Math.Max(Integer.MinValue, Math.Min(Integer.MaxValue, Val(txtCycles.Text))))
		txtCycles.Text = CStr(OwnerTest.Cycles)
	End Sub
	
	Private Sub txtEarlyAbortVal_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEarlyAbortVal.LostFocus
		OwnerTest.EarlyAbortVal = CSng(Val(txtEarlyAbortVal.Text))
		txtEarlyAbortVal.Text = CStr(OwnerTest.EarlyAbortVal)
	End Sub
	
	Private Sub txtFromField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFromField.LostFocus
		OwnerTest.FromField = CSng(Val(txtFromField.Text))
		txtFromField.Text = CStr(OwnerTest.FromField)
	End Sub
	
	Private Sub txtIncField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtIncField.LostFocus
		OwnerTest.IncField = CSng(Val(txtIncField.Text))
		txtIncField.Text = CStr(OwnerTest.IncField)
	End Sub
	
	Private Sub txtToField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtToField.LostFocus
		OwnerTest.ToField = CSng(Val(txtToField.Text))
		txtToField.Text = CStr(OwnerTest.ToField)
	End Sub
	
    Private Sub ucPopcorn_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Skipped when RunTimeInit never ran. Otherwise parameters are saved before the reference
        ' is dropped.
        If Not OwnerTest Is Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub
	
	''' <summary>
	''' Each call toggles the first results tab between its own content and a result definition
	''' editor bound to OwnerTest.ResDef.
	''' </summary>
	Private Sub CustomizeResults(ByVal sender As Object, ByVal e As System.EventArgs)
		
        With tbResults.TabPages(0).Controls
            If .Count = 1 Then
                Dim ResDef As New Quasi97.ucResultDefinition
                ResDef.ownerObj = OwnerTest.ResDef
                .Add(ResDef)
                .Item(1).Dock = DockStyle.Fill
                ' BringToFront moves the editor to index 0 of the collection, which is why
                ' RemoveAt(0) on the next call removes the editor and not the original content.
                .Item(1).BringToFront()
            Else
                ' Any count other than one is taken to mean the editor is showing, so the front
                ' control is removed.
                .RemoveAt(0)
            End If
        End With
		
	End Sub
	
	Overrides Public Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
		' Base setup runs first, then the reference is cast; a test object that is not a clsSMAN
		' makes the cast throw.
		MyBase.RunTimeInit(OwnerTestptr)
		OwnerTestKey = OwnerTestptr.Key
        OwnerTest = CType(OwnerTestptr, clsSMAN)
		' StatsToHide is set here and later passed to RefreshStatColumns, so the stats grid
		' follows the options.
		OwnerTestptr.StatsToHide = QST.OptionsParameters.ExportStatsFromOptions
		' Passing pnlParams takes the branch that moves that panel into the split layout, not the
		' one that binds grdTestParam.
		Call InitDefaultTestForm(pnlParams)
        contextMenuParams.Items.Add("Customize Results", Nothing, New System.EventHandler(AddressOf CustomizeResults))
		'----------------------------
		'   Set Graph Control Parameters.
		'----------------------------
        With grfdata
            .PeString.YAxisLabel = "Noise (uV)"
            .PeString.XAxisLabel = "Field (Oe)"
            Dim SeriesColor As Color
            Dim SeriesShape As Integer

            OwnerTest.GetSeriesColor(1, 1, SeriesColor, SeriesShape)
            .PePlot.Method = CType(8, SGraphPlottingMethod)
            .PePlot.MethodII = CType(8, SGraphPlottingMethodII)
            .PePlot.PointSize = CType(3, PointSize)
            .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
            .PeGrid.Configure.XAxisScaleControl = CType(1, ScaleControl)
            .PeGrid.Configure.YAxisScaleControl = CType(1, ScaleControl)

            .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
            .PeGrid.Configure.AutoMinMaxPadding = 5


            '-------------------------------------
            '   Shows stats with graph if enabled
            '-------------------------------------
            .PeConfigure.PrepareImages = True
            .PeString.MultiBottomTitles(0) = "||Patent #6943545"

            '-------------------------------------
            '   What is null data in the controls
            '-------------------------------------
            .PeData.SubsetByPoint = True
            ' A point whose X is -9999 or whose Y is 0 is treated as missing and not plotted, so a
            ' true zero noise reading does not appear.
            .PeData.NullDataValueX = -9999
            .PeData.NullDataValue = 0
            ' The graph starts with one subset of one point.
            .PeData.Points = 1
            .PeData.Subsets = 1

            '-----------------------
            '   set up the legend
            '-----------------------

            .PeLegend.AnnotationText(0) = "Noise Amp"
            ' Legend entries 0 to 2 take the color and shape the test object returns for series 1,
            ' 2 and 3 of group 1, so they match the plotted curves.
            OwnerTest.GetSeriesColor(1, 1, SeriesColor, SeriesShape)
            .PeLegend.AnnotationColor(0) = SeriesColor
            .PeLegend.AnnotationType(0) = SeriesShape

            .PeLegend.AnnotationText(1) = "Noise RMS"
            OwnerTest.GetSeriesColor(1, 2, SeriesColor, SeriesShape)
            .PeLegend.AnnotationColor(1) = SeriesColor
            .PeLegend.AnnotationType(1) = SeriesShape

            .PeLegend.AnnotationText(2) = "Max Noise Amp"
            OwnerTest.GetSeriesColor(1, 3, SeriesColor, SeriesShape)
            .PeLegend.AnnotationColor(2) = SeriesColor
            .PeLegend.AnnotationType(2) = SeriesShape

            '-----------------------------------------------------
            '   show what the symbol represents in the legend
            '-----------------------------------------------------
            .PeAnnotation.Show = True
            .PePlot.Option.CurveGranularity = CType(1, CurveGranularity)

            '------------
            '   shadows needs to be off, so we don't confuse the subsets
            '------------
            .PePlot.DataShadows = DataShadows.None

            ' Uses the same TestID.UserName caption as the form text set in myActivate.
            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName

            .PeLegend.SubsetsToLegend(0) = -1
            ' Rebuilds the graph with the new settings; Invalidate then makes the control redraw.
            .PeFunction.ReinitializeResetImage()
            .Invalidate()
        End With
		clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
	End Sub
	
	''' <summary>
	''' With a control given, that control replaces everything in the top pane of the
	''' parameter/result splitter; without one, the parameter grid is bound to the test object's
	''' parameter collection.
	''' </summary>
	Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Windows.Forms.Control = Nothing)
		Dim parent As Windows.Forms.Panel
		If Not paramMenu Is Nothing Then
			parent = pnlParamResult.Panel1
			' RemoveAt(0) is repeated until the pane is empty, because each removal shifts the
			' remaining controls down to index 0.
			While parent.Controls.Count > 0
				parent.Controls.RemoveAt(0)
			End While
			Controls.Remove(paramMenu)
			parent.Controls.Add(paramMenu)
			pnlMain.Dock = DockStyle.Fill
			' Item(0) is now paramMenu, so the splitters are sized from its minimum size; for
			' example, a 900-pixel-wide pnlMain and a 300-pixel minimum width give a
			' SplitterDistance of 600.
			pnlParamResult.SplitterDistance = parent.Controls.Item(0).MinimumSize.Height
			pnlMain.SplitterDistance = pnlMain.Width - parent.Controls.Item(0).MinimumSize.Width
			paramMenu.Dock = DockStyle.Fill
			' AutoScroll lets the parameters be scrolled when the pane is smaller than the
			' control.
			parent.AutoScroll = True
		Else
			grdTestParam.DataSource = OwnerTest.colParameters
		End If
	End Sub
	
End Class
