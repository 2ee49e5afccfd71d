' Shows a resistance-delta sweep test in a ProEssentials chart and binds the parameter controls to
' the owning ResistanceDeltaTest. A new-data notification arrives through onNewDataAvailable and
' is queued with BeginInvoke to myAddSubset. That method first calls ShiftData to widen the subset
' layout when more result sets exist, then copies one result column into the chart's flat point
' arrays. The layout holds three subsets per result: the first 2n sit on axis 0 and the last n on
' axis 1, and SubsetRsltCrossRef maps each subset index back to its ResultNet. RunTimeInit must
' run before Load, because Load and the combo handlers exit while OwnerTest is Nothing.
Imports Gigasoft.ProEssentials
Imports Quasi97

Friend Class ucResDelta
    Inherits Quasi97.ucGenericTestForm

	''' <summary>
	''' Set by RunTimeInit and set to Nothing on dispose, so the guarded handlers stop acting once
	''' the form is gone.
	''' </summary>
	Public OwnerTest As ResistanceDeltaTest
    ''' <summary>
    ''' Prefix passed to ExceptionHandler so errors raised here can be traced to this control.
    ''' </summary>
    Private errModID As String = "ucResDelta: "
	''' <summary>
	''' Built once and reused by onNewDataAvailable for each queued call to myAddSubset.
	''' </summary>
	Private ptrNewData As New Quasi97.clsQSTTestNET.dNewData(AddressOf myAddSubset)
    ''' <summary>
    ''' Becomes True only as the last step of Load, so SelectedIndex changes made while Load fills
    ''' the combos are not written back to the test.
    ''' </summary>
    Private _formLoaded As Boolean = False

	Protected Overrides Sub onNewDataAvailable(ByVal ColResultsCount As Integer, ByVal colidx As Integer, ByVal DataPointNum As Integer, ByVal subsnum As Integer)
        ' BeginInvoke queues myAddSubset to run later on the thread that owns the form, so all
        ' chart updates happen on that thread whichever thread raised the notification.
        BeginInvoke(ptrNewData, New Object() {ColResultsCount, colidx, DataPointNum, subsnum})
	End Sub
	''' <summary>
	''' Grows the subset count to three per result when ColResultsCount needs more room. Example:
	''' ColResultsCount 2 with 3 subsets gives 6 &gt; 3, so iColCount is 2 and oldsubsets is 1. The
	''' layout becomes 6 subsets, 4 on axis 0 and 2 on axis 1, and the old axis-1 subset 2 is moved
	''' to subset 4.
	''' </summary>
	Protected Sub ShiftData(ByVal ColResultsCount As Integer, ByVal colidx As Integer, ByVal DataPointNum As Integer, ByVal subsnum As Integer)
		Dim iColCount As Integer 'count of simultaneous subsrc
		Dim oldsubsets As Integer
		Dim oldpoints As Integer
		Dim nullx As Single
		Dim nully As Single
		Dim oldx() As Single
		Dim oldy() As Single
		' Only grows the layout. A count that already fits leaves the chart untouched.
		If (ColResultsCount * 3) > grfdata.PeData.Subsets Then
			iColCount = ColResultsCount
			With grfdata
				oldsubsets = .PeData.Subsets \ 3
			    ' Data is moved only when a second result exists. Otherwise the plain resize after
			    ' the If is enough.
			    If (iColCount > oldsubsets) And (OwnerTest.colResults.Count > 1) Then


					nullx = CType(.PeData.NullDataValueX, Single)
					nully = CType(.PeData.NullDataValue, Single)
					oldpoints = .PeData.Points
					' Snapshot of both arrays before Subsets changes. Subset s, point p is stored
					' at s * Points + p, so the old values must be saved before they are
					' rearranged.
					ReDim oldx(.PeData.Points * .PeData.Subsets - 1)
					ReDim oldy(UBound(oldx))
					Api.PEvgetW(.PeSpecial.HObject, 2135, oldx)
					Api.PEvgetW(.PeSpecial.HObject, 2140, oldy)


					.PeData.Subsets = 3 * iColCount
					.PeGrid.MultiAxesSubsets(0) = 2 * iColCount
					.PeGrid.MultiAxesSubsets(1) = 1 * iColCount

				    ' Fills the region starting just after the old axis-0 subsets with the null
				    ' values, so the newly opened slots do not show stale points.
				    Api.PEvsetEx(.PeSpecial.HObject, 2135, (.PeData.Points * (oldsubsets * 2)), (.PeData.Points * (3 + oldsubsets)), 0, nullx)
				    Api.PEvsetEx(.PeSpecial.HObject, 2140, (.PeData.Points * (oldsubsets * 2)), (.PeData.Points * (3 + oldsubsets)), 0, nully)

					Dim datax(.PeData.Points - 1) As Single
					Dim datay(UBound(datax)) As Single

				    Dim olddata2 As Integer = oldsubsets * 2
				    Dim olddata2b As Integer = oldsubsets * 2 + 2
				    Dim thisColor As System.Drawing.Color
				    Dim thisType As Integer
				    ' Every moved axis-1 subset gets the series colour and line type for series 0,
				    ' column 3.
				    OwnerTest.GetSeriesColor(0, 3, thisColor, thisType)
				    ' Copies each old axis-1 subset, at old index 2*oldsubsets+IDX, to
				    ' 2*oldsubsets+2+IDX. That leaves two free slots at the end of the axis-0
				    ' range for the new result.
				    For IDX As Integer = 0 To oldsubsets - 1
					    Array.ConstrainedCopy(oldx, (olddata2 + IDX) * oldpoints, datax, 0, oldpoints)
					    Array.ConstrainedCopy(oldy, (olddata2 + IDX) * oldpoints, datay, 0, oldpoints)
						Api.PEvsetEx(.PeSpecial.HObject, 2135, (grfdata.PeData.Points * (olddata2b + IDX)), oldpoints, datax)
						Api.PEvsetEx(.PeSpecial.HObject, 2140, (grfdata.PeData.Points * (olddata2b + IDX)), oldpoints, datay)
						.PePlot.SubsetLineTypes(olddata2b + IDX) = CType(thisType, Gigasoft.ProEssentials.Enums.LineType)
						.PePlot.SubsetColors(olddata2b + IDX) = thisColor
                        ' The label comes from the first result's column 3, the same column used
                        ' for the axis-1 colour.
                        .PeString.SubsetLabels(olddata2b + IDX) = OwnerTest.colResults(0).Data.Columns(3).ColumnName
				    Next
				    ' Keeps the cross-reference aligned with the new subset indices. With
				    ' oldsubsets 1, [a0,a1,b] becomes [a0,a1,r,r,b,r], so b stays at index 4,
				    ' where its data was moved.
				    SubsetRsltCrossRef.Insert(2 * oldsubsets, OwnerTest.colResults(0))
				    SubsetRsltCrossRef.Insert(2 * oldsubsets, OwnerTest.colResults(0))
				    SubsetRsltCrossRef.Add(OwnerTest.colResults(0))
				    ' Subsets and MultiAxesSubsets were already set above, so the resize after the
				    ' If must not run a second time.
				    Exit Sub
			    End If
			    ' Path with a single result: the layout grows without moving any data.
			    .PeData.Subsets = 3 * iColCount
				.PeGrid.MultiAxesSubsets(0) = 2 * iColCount
				.PeGrid.MultiAxesSubsets(1) = 1 * iColCount

			End With
		End If

	End Sub
    ''' <summary>
    ''' Places one column of one result into a chart subset. The result is picked by counting back
    ''' ColResultsCount from the end of colResults. The target subset comes from subsnum and the
    ''' cross-reference. Points and Subsets grow when needed, both arrays are written with null
    ''' padding, and then the subset's label, colour and line type are set.
    ''' </summary>
    Public Sub myAddSubset(ByVal ColResultsCount As Integer, ByVal colIDX As Integer, ByVal DataPointNum As Integer, ByVal subsnum As Short)
        ShiftData(ColResultsCount, colIDX, DataPointNum, subsnum)
        Dim XData() As Single
        Dim YData() As Single
        Dim MaxSubset As Integer
        Dim RsltIDX As Integer
        Dim SubsetIDX As Integer

        Try
            ' Example: 3 results with ColResultsCount 1 gives index 2, and ColResultsCount 3 gives
            ' 0. A ColResultsCount of 0 or less makes the index reach Count, and the second check
            ' exits.
            RsltIDX = OwnerTest.colResults.Count - ColResultsCount
            If RsltIDX < 0 Then Exit Sub
            If RsltIDX >= OwnerTest.colResults.Count Then
                Exit Sub
            End If

            With grfdata
                Dim rsltfound As ResultNet = OwnerTest.colResults.Item(RsltIDX)
                XData = rsltfound.GetDataColumn(0)
                YData = rsltfound.GetDataColumn(colIDX)
                .PeString.XAxisLabel = rsltfound.Data.Columns(0).ColumnName

                ' A negative subsnum defaults to colIDX-1, so data column 1 maps to offset 0 and
                ' column 3 maps to offset 2.
                If subsnum < 0 Then subsnum = CShort(colIDX - 1)
                SubsetIDX = -1
                ' Offset 2 is the axis-1 series. Once the layout holds more than one result, its
                ' subset is the last cross-reference entry for this result, which is the entry
                ' ShiftData appended.
                If (subsnum = 2) And (grfdata.PeData.Subsets > 3) Then
                    SubsetIDX = SubsetRsltCrossRef.FindLastIndex(Function(ByVal r As ResultNet) (r Is rsltfound))
                    MaxSubset = SubsetIDX
                Else
                    ' For the axis-0 columns the base is this result's first subset. A result not
                    ' yet listed starts at 0 in an empty list, or at the current Subsets count
                    ' otherwise, and is appended.
                    SubsetIDX = SubsetRsltCrossRef.FindIndex(Function(ByVal r As ResultNet) (r Is rsltfound))
                    If SubsetIDX < 0 Then
                        If SubsetRsltCrossRef.Count = 0 Then
                            SubsetIDX = 0
                        Else
                            SubsetIDX = grfdata.PeData.Subsets
                        End If
                        SubsetRsltCrossRef.Add(rsltfound)
                        .PeData.RandomSubsetsToGraph.Item(-1) = 0
                    End If
                    MaxSubset = SubsetIDX + subsnum
                End If


                Dim nullx As Single = CType(.PeData.NullDataValueX, Single)
                Dim nully As Single = CType(.PeData.NullDataValue, Single)

                ' Points is the per-subset stride, so it grows to the longest column. With more
                ' than one result, the stored data must be laid out again for the new stride.
                If grfdata.PeData.Points < UBound(XData) + 1 Then
                    If (OwnerTest.colResults.Count > 1) Then
                        'we have to shift data before we resize points...
                        Dim PeDataPointsOld As Integer = .PeData.Points
                        Dim oldx(.PeData.Points * .PeData.Subsets - 1) As Single
                        Dim oldy(UBound(oldx)) As Single
                        Api.PEvgetW(.PeSpecial.HObject, 2135, oldx)
                        Api.PEvgetW(.PeSpecial.HObject, 2140, oldy)
                        grfdata.PeData.Points = UBound(XData) + 1
                        ' The whole buffer is set to nulls first, so each subset's tail past its
                        ' old length reads as null after the copy back.
                        Api.PEvsetEx(.PeSpecial.HObject, 2135, 0, .PeData.Points * .PeData.Subsets, 0, nullx)
                        Api.PEvsetEx(.PeSpecial.HObject, 2140, 0, .PeData.Points * .PeData.Subsets, 0, nully)

                        Dim xDat(.PeData.Points - 1) As Single
                        Dim yDat(UBound(xDat)) As Single
                        ' Example: Points 5 growing to 8 moves subset 1 from offsets 5 to 9 up to
                        ' offsets 8 to 12.
                        For indx As Integer = 0 To grfdata.PeData.Subsets - 1
                            Array.ConstrainedCopy(oldx, indx * PeDataPointsOld, xDat, 0, PeDataPointsOld)
                            Array.ConstrainedCopy(oldy, indx * PeDataPointsOld, yDat, 0, PeDataPointsOld)
                            Api.PEvsetEx(.PeSpecial.HObject, 2135, grfdata.PeData.Points * indx, PeDataPointsOld, xDat)
                            Api.PEvsetEx(.PeSpecial.HObject, 2140, grfdata.PeData.Points * indx, PeDataPointsOld, yDat)
                        Next
                    Else
                        grfdata.PeData.Points = UBound(XData) + 1
                    End If
                End If

                ' A positive SubsetDiff means this column is shorter than the stride. Example:
                ' Points 10 with 7 values leaves 3 trailing slots to fill with nulls.
                Dim SubsetDiff As Integer = grfdata.PeData.Points - XData.Length
                ' Adds subsets up to the target index when it lies past the current end.
                If MaxSubset >= grfdata.PeData.Subsets Then
                    grfdata.PeData.Subsets = MaxSubset + 1
                End If
                ' Adds at most one entry, which keeps the cross-reference in step when MaxSubset
                ' is exactly one past its end.
                If MaxSubset >= SubsetRsltCrossRef.Count Then
                    SubsetRsltCrossRef.Add(rsltfound)
                End If

                ' Both arrays are written at offset Points * MaxSubset, the start of the target
                ' subset's row.
                Api.PEvsetEx(.PeSpecial.HObject, 2135, .PeData.Points * MaxSubset, UBound(XData) + 1, XData)
                Api.PEvsetEx(.PeSpecial.HObject, 2140, .PeData.Points * MaxSubset, UBound(YData) + 1, YData)
                If SubsetDiff > 0 Then
                    Api.PEvsetEx(grfdata.PeSpecial.HObject, 2135, .PeData.Points * MaxSubset + XData.Length, SubsetDiff, 0, nullx)
                    Api.PEvsetEx(grfdata.PeSpecial.HObject, 2140, .PeData.Points * MaxSubset + YData.Length, SubsetDiff, 0, nully)
                End If

                .PeString.SubsetLabels(MaxSubset) = rsltfound.Data.Columns(colIDX).ColumnName
                Dim thisColor As System.Drawing.Color
                Dim thisType As Integer
                ' OwnerTest.colResults.Count - RsltIDX equals ColResultsCount, so the colour
                ' depends on how far back the result is and on its column.
                OwnerTest.GetSeriesColor(OwnerTest.colResults.Count - RsltIDX, colIDX, thisColor, thisType)
                .PePlot.SubsetLineTypes(MaxSubset) = CType(thisType, Gigasoft.ProEssentials.Enums.LineType)
                .PePlot.SubsetColors(MaxSubset) = thisColor
                .PeData.RandomSubsetsToGraph.Item(subsnum) = MaxSubset

                Const keepZoomed As Boolean = False
                ' keepZoomed is a constant False, so the full ReinitializeResetImage branch is the
                ' one compiled in.
                If Not keepZoomed Then
                    .PeFunction.ReinitializeResetImage()
                Else
                    .PeConfigure.CacheBmp = True
                    .PeSpecial.AutoImageReset = False
                    .PeFunction.PartialReinitializeResetImage()
                End If
                grfdata.Invalidate()
                grfDataRefreshed = False
            End With
        Catch ex As Exception
            ' Any failure inside the update is reported through ExceptionHandler and is not
            ' rethrown to the queued call.
            ExceptionHandler("AddSubset", ex, errModID)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the chart to the three-subset, one-point layout used by RunTimeInit and empties the
    ''' cross-reference, so the next result starts at subset 0.
    ''' </summary>
    Protected Overrides Sub OnResultsCleared(ByVal doRefreshMenu As Boolean)
        SubsetRsltCrossRef.Clear()
        NumberOfPointsChanged = False
        With grfdata
            .PeData.Subsets = 3
            .PeData.Points = 1
            .PeData.X(0, -1) = 0
            .PeData.Y(0, -1) = 0
            .PeGrid.MultiAxesSubsets(0) = 2
            .PeGrid.MultiAxesSubsets(1) = 1
            ' Y-axis labels apply to the current WorkingAxis, so each axis is selected before its
            ' label is set, and axis 0 is selected again at the end.
            .PeGrid.WorkingAxis = 0
            .PeString.YAxisLabel = "Resistance (Ohm)"
            .PeGrid.WorkingAxis = 1
            .PeString.YAxisLabel = "MR Temp (C)"
            .PeGrid.WorkingAxis = 0
            .PeFunction.ReinitializeResetImage()
        End With
        ' The redraw and the DisplayInfo and DisplayResults calls run only when doRefreshMenu is
        ' True. Otherwise only the chart settings are reset.
        If doRefreshMenu Then
            grfdata.Invalidate()
            grfDataRefreshed = False
            DisplayInfo()
            ' now call system-commanded "OUR" DisplayResults
            DisplayResults()
        End If
    End Sub

    ''' <summary>
    ''' Must run before Load. It stores the test, builds the default parameter panel and sets up the
    ''' fixed chart layout that ShiftData and myAddSubset later extend.
    ''' </summary>
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        ' DirectCast throws if the test passed in is not a ResistanceDeltaTest.
        OwnerTest = DirectCast(OwnerTestptr, ResistanceDeltaTest)
        OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions
        InitDefaultTestForm(Me, OwnerTest, pnlParams)
        With grfdata
            .PeString.XAxisLabel = "Bias"

            ' Three subsets, two on axis 0 and one on axis 1, matching the three-per-result layout
            ' the rest of the class assumes.
            .PeData.Subsets = 3
            .PeGrid.MultiAxesSubsets(0) = 2
            .PeGrid.MultiAxesSubsets(1) = 1
            .PeGrid.Option.MultiAxesSeparators = (Gigasoft.ProEssentials.Enums.MultiAxesSeparators.None)
            .PeLegend.SubsetsToLegend(0) = -1

            .PeGrid.WorkingAxis = 0
            .PeString.YAxisLabel = "Resistance (Ohm)"
            .PeGrid.WorkingAxis = 1
            .PeString.YAxisLabel = "MR Temp (C)"
            Dim thisColor As System.Drawing.Color
            Dim thisType As Integer

            ' The legend entries use the colours of series 1 for columns 1, 2 and 3, the same
            ' calls myAddSubset makes for the first result.
            OwnerTest.GetSeriesColor(1, 1, thisColor, thisType)
            .PeLegend.AnnotationText(0) = "Res (Ohm)"
            .PeLegend.AnnotationColor(0) = thisColor
            .PeLegend.AnnotationType(0) = 38
            OwnerTest.GetSeriesColor(1, 2, thisColor, thisType)
            .PeLegend.AnnotationText(1) = "Fit"
            .PeLegend.AnnotationColor(1) = thisColor
            .PeLegend.AnnotationType(1) = 38
            OwnerTest.GetSeriesColor(1, 3, thisColor, thisType)
            .PeLegend.AnnotationText(2) = "MR Temp (C)"
            .PeLegend.AnnotationColor(2) = thisColor
            .PeLegend.AnnotationType(2) = 38

            .PeAnnotation.Graph.Show = True
            .PeAnnotation.Show = True 'for banner
            .PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Bar
            .PePlot.PointSize = Gigasoft.ProEssentials.Enums.PointSize.Large
            .PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Automatic
            .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Automatic
            .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
            .PeLegend.Location = Gigasoft.ProEssentials.Enums.LegendLocation.InsideLeftTop
            .PeAnnotation.Show = True 'for banner
            .PeAnnotation.Graph.Show = True
            .PeGrid.Configure.ManualMaxY = 0.1
            .PeGrid.Configure.ManualMinY = -0.1
            .PeUserInterface.Cursor.PromptTracking = True
            .PeUserInterface.Cursor.PromptStyle = Gigasoft.ProEssentials.Enums.CursorPromptStyle.YValue
            .PeGrid.Configure.AutoMinMaxPadding = 5
            .PeConfigure.PrepareImages = True
            .PeData.SubsetByPoint = True
            ' These are the null values written by ShiftData and myAddSubset into padded or empty
            ' slots.
            .PeData.NullDataValueX = -9999
            .PeData.NullDataValue = 0
            .PePlot.Option.CurveGranularity = Gigasoft.ProEssentials.Enums.CurveGranularity.Low
            .PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None
            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
            .PeLegend.SubsetsToLegend(0) = -1
            .PeFunction.ReinitializeResetImage()
            .Invalidate()

            Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
        End With
    End Sub

    Private Sub cmbBiasRange_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBiasRange.SelectedIndexChanged
        ' Applies to every combo handler here: it does nothing until Load has finished, so the
        ' restored selections are not pushed back as user changes.
        If OwnerTest Is Nothing Or Not _formLoaded Then Exit Sub
        Try
            ' Validation is switched to quiet while the boxes are rewritten and set back to normal
            ' afterwards. The From and To boxes show whatever sweep limits the test reports after
            ' the new range is applied.
            GValidateOption = validateOptions.eQuiet
            OwnerTest.BiasRange = CType(cmbBiasRange.SelectedIndex, Short)
            txtFrom.Text = CStr(OwnerTest.SweepFrom)
            txtTo.Text = CStr(OwnerTest.SweepTo)
            GValidateOption = validateOptions.eNormal
        Catch ex As Exception
            ExceptionHandler("cmbBiasRange", ex, errModID)
        End Try
    End Sub
    Private Sub cmbColdResCurve_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbColdResCurve.SelectedIndexChanged
        If OwnerTest Is Nothing Or Not _formLoaded Then Exit Sub
        ' The combo index is cast straight to the enum, so the items Load adds must stay in enum
        ' order: NONE, then Parabolla.
        OwnerTest.CurveFitSelection = CType(cmbColdResCurve.SelectedIndex, ResistanceDeltaTest.ECurveFitSelection)
    End Sub
    Private Sub cmbDevice_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDevice.SelectedIndexChanged
        If OwnerTest Is Nothing Or Not _formLoaded Then Exit Sub
        Try
            GValidateOption = validateOptions.eQuiet
            OwnerTest.DeviceType = CType(cmbDevice.SelectedIndex, Short)
            ' Bias range can be chosen only when device index 0 is not selected.
            cmbBiasRange.Enabled = cmbDevice.SelectedIndex > 0
            ' Setting the index can raise cmbBiasRange_SelectedIndexChanged, which writes
            ' BiasRange back and refreshes the From and To boxes.
            cmbBiasRange.SelectedIndex = CInt(OwnerTest.BiasRange)
            txtFrom.Text = CStr(OwnerTest.SweepFrom)
            txtTo.Text = CStr(OwnerTest.SweepTo)
            GValidateOption = validateOptions.eNormal
        Catch ex As Exception
            ExceptionHandler("cmdDevice", ex, errModID)
        End Try
    End Sub
    Private Sub cmbMeasureGain_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMeasureGain.SelectedIndexChanged
        If OwnerTest Is Nothing Or Not _formLoaded Then Exit Sub
        OwnerTest.MeasureGain = CType(cmbMeasureGain.SelectedIndex, Short)
    End Sub

    Private Sub MyActivate()
        Me.Text = OwnerTest.TestID & "." & OwnerTest.UserName
    End Sub

    ''' <summary>
    ''' Saves the parameters once and then sets the reference to Nothing, so any event arriving
    ''' after dispose finds OwnerTest empty.
    ''' </summary>
    Private Sub frmTemperat_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If OwnerTest IsNot Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If

    End Sub
    Private Sub frmTemperat_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If OwnerTest Is Nothing Then Exit Sub
        Try
            cmbColdResCurve.Items.Clear()
            cmbColdResCurve.Items.Add(OwnerTest.CurveFitLabel(ResistanceDeltaTest.ECurveFitSelection.NONE))
            cmbColdResCurve.Items.Add(OwnerTest.CurveFitLabel(ResistanceDeltaTest.ECurveFitSelection.Parabolla))
            cmbBiasRange.Items.Clear()
            cmbBiasRange.Items.Add("System Default")
            cmbMeasureGain.Items.Clear()
            cmbMeasureGain.Items.Add("System Default")
            ' Channels are rebuilt before ChannelTypes is read to fill the device list.
            OwnerTest.RebuildChannels()

            cmbDevice.Items.Clear()
            For Each s As String In OwnerTest.ChannelTypes
                cmbDevice.Items.Add(s)
            Next

            ' Range and gain choices beyond System Default are added only for this tester
            ' configuration. The feature bit selects which set of range labels is shown.
            If qst.SystemParameters.TesterConfig = config2xBarG3 Then
                If qst.Barx2G3Parameters.CheckFeatureBit(16) Then
                    cmbBiasRange.Items.Add("100mA")
                    cmbBiasRange.Items.Add("40mA")
                    cmbBiasRange.Items.Add("10mA")
                    cmbBiasRange.Items.Add("4mA")
                Else
                    cmbBiasRange.Items.Add("50mA")
                    cmbBiasRange.Items.Add("20mA")
                    cmbBiasRange.Items.Add("5mA")
                    cmbBiasRange.Items.Add("2mA")
                End If
                cmbMeasureGain.Items.Add("+/- 6500 mV")
                cmbMeasureGain.Items.Add("+/- 3000 mV")
                cmbMeasureGain.Items.Add("+/- 1000 mV")
                cmbMeasureGain.Items.Add("+/- 300 mV")
                cmbMeasureGain.Items.Add("+/- 100 mV")
            End If

            ' Parameters are restored before the boxes are filled, so the controls show the stored
            ' values.
            OwnerTest.RestoreParameters()
            txtCycles.Text = CStr(OwnerTest.Cycles)
            txtAvg.Text = CStr(OwnerTest.Average)
            txtFrom.Text = CStr(OwnerTest.SweepFrom)
            txtTo.Text = CStr(OwnerTest.SweepTo)
            txtInc.Text = CStr(OwnerTest.SweepInc)
            txtField.Text = CStr(OwnerTest.Field)
            txtBiasDelay.Text = CStr(OwnerTest.BiasDelay)
            txtBiasOmit.Text = CStr(OwnerTest.SkipBias)
            cmbColdResCurve.SelectedIndex = CInt(OwnerTest.CurveFitSelection)

            ' A stored index past the end of the list falls back to 0. For example, on other
            ' configurations only System Default is in the bias and gain lists.
            If OwnerTest.BiasRange < cmbBiasRange.Items.Count Then
                cmbBiasRange.SelectedIndex = OwnerTest.BiasRange
            Else : cmbBiasRange.SelectedIndex = 0
            End If
            If OwnerTest.DeviceType < cmbDevice.Items.Count Then
                cmbDevice.SelectedIndex = OwnerTest.DeviceType
            Else : cmbDevice.SelectedIndex = 0
            End If
            If OwnerTest.MeasureGain < cmbMeasureGain.Items.Count Then
                cmbMeasureGain.SelectedIndex = OwnerTest.MeasureGain
            Else : cmbMeasureGain.SelectedIndex = 0
            End If

            ' The base form calls Activate to refresh the title, and MyActivate is also called
            ' once here for the initial caption.
            Me.Activate = New System.Windows.Forms.MethodInvoker(AddressOf MyActivate)
            MyActivate()
            ' Set last, and only if nothing above threw, so a failed load leaves the combo
            ' handlers disabled.
            _formLoaded = True
        Catch ex As Exception
            ExceptionHandler("Load", ex, errModID)
        End Try
    End Sub
    Private Sub txtAvg_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAvg.Leave
        ' Short.TryParse rejects empty, non-numeric or out-of-range text, for example 40000. The
        ' box is then rewritten from the property so any adjustment made by the test is shown.
        Dim v As Short
        If Short.TryParse(txtAvg.Text, v) Then OwnerTest.Average = v
        txtAvg.Text = CStr(OwnerTest.Average)
    End Sub
    Private Sub txtBiasDelay_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBiasDelay.Leave
        Dim v As Single
        ' Single.TryParse uses the current culture. Invalid text leaves BiasDelay unchanged, and
        ' the box is then rewritten with the stored value.
        If Single.TryParse(txtBiasDelay.Text, v) Then OwnerTest.BiasDelay = v
        txtBiasDelay.Text = CStr(OwnerTest.BiasDelay)
    End Sub
    Private Sub txtBiasOmit_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBiasOmit.Leave
        Dim v As Single
        If Single.TryParse(txtBiasOmit.Text, v) Then OwnerTest.SkipBias = v
        txtBiasOmit.Text = CStr(OwnerTest.SkipBias)
    End Sub

    Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.Leave
        Dim v As Short
        ' Same pattern as txtAvg: text outside the Short range is ignored and the stored value is
        ' shown again.
        If Short.TryParse(txtCycles.Text, v) Then OwnerTest.Cycles = v
        txtCycles.Text = CStr(OwnerTest.Cycles)
    End Sub
    Private Sub txtField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtField.Leave
        Dim v As Single
        If Single.TryParse(txtField.Text, v) Then OwnerTest.Field = v
        txtField.Text = CStr(OwnerTest.Field)
    End Sub
    Private Sub txtFrom_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFrom.Leave
        Dim v As Single
        ' The box is rewritten with SweepFrom after the set, so any value the test changes on
        ' assignment is what the user sees.
        If Single.TryParse(txtFrom.Text, v) Then OwnerTest.SweepFrom = v
        txtFrom.Text = CStr(OwnerTest.SweepFrom)
    End Sub
    Private Sub txtInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtInc.Leave
        Dim v As Single
        If Single.TryParse(txtInc.Text, v) Then OwnerTest.SweepInc = v
        txtInc.Text = CStr(OwnerTest.SweepInc)
    End Sub
    Private Sub txtTo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTo.Leave
        Dim v As Single
        If Single.TryParse(txtTo.Text, v) Then OwnerTest.SweepTo = v
        txtTo.Text = CStr(OwnerTest.SweepTo)
    End Sub
End Class
