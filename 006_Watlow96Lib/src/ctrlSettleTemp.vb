' A WinForms user control that plots a controller's temperature, set point and output power,
' together with ambient, dew point and humidity readings, on a ProEssentials multi-axis chart, and
' shows how far the controller has got toward settling. The constructor configures the chart once
' and empties it through resetPlot. After that, each refresh-timer tick reads DeviceObj.LastPoll
' and DeviceObj.LastAuxPoll, writes the readings to labels, appends one X/Y point per subset and
' updates the progress bar. CurPointNum is shared by the tick and resetPlot and tracks how much of
' the 2000-slot buffer has been filled. The owner must assign DeviceObj before anything is
' plotted, and a mouse press on the chart stops the timer until the button is released.
Imports Gigasoft.ProEssentials.Enums
Imports Gigasoft.ProEssentials.EventArg
Imports Gigasoft.ProEssentials.Structs
Imports Gigasoft.ProEssentials
Imports Watlow96Lib.clsWatlow

Friend Class ctrlSettleTemp
    Private Const ErrModID As String = "ctrlSettleTemp: "

    ''' <summary>
    ''' Values are 1-based, so a subset index is the value minus 1, and the nonzero values double as
    ''' "shown" flags when written to SubsetsToShow.
    ''' </summary>
    Private Enum eMons As Integer
        none = 0
        Temp = 1
        SetTemp = 2
        Power = 3
        AmbientTemp = 4
        Humid = 5
        dew = 6
    End Enum
    ''' <summary>
    ''' Set while a mouse button is held on the chart. Once the buffer is full, it blocks appending
    ''' new points.
    ''' </summary>
    Private PausePlotRefresh As Boolean
    Private SysTrayUpdateCounter As Short

    Private XData() As Single
    Private YData(,) As Single
    Private Const numSubsets As Short = 6
    Public DeviceObj As clsWatlow
    Private Delegate Sub ResetChartImage()
    ''' <summary>
    ''' Lets resetChartImageSub be queued with BeginInvoke instead of being run inline.
    ''' </summary>
    Private myReset As New ResetChartImage(AddressOf resetChartImageSub)

    Private Const MaxPlotDataPoints As Integer = 2000 'Maximum number of data points on device settling plot.
    Private Const NullX As Double = 0  'Null X-axis marks gap between plot spans
    ''' <summary>
    ''' InitPlotArea registers NullX and NullY as the chart's null values with NullDataGaps on, so
    ''' slots holding NullY are drawn as gaps rather than points.
    ''' </summary>
    Private Const NullY As Single = 100000 'Null Y-axis marks gap between plot spans
    Private CurPointNum As Integer = 0 'Current data point number (if =  MaxPlotPoints then current plot excedes MaxPlotPoints)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
        UserControl_Initialize()
    End Sub

    ''' <summary>
    ''' The percentage comes from the Seconds component (0 to 59) of the time since the last
    ''' unsettled measurement, times 100 / ThresholdTemperature, clamped to 0..100. For example, 30
    ''' s with a threshold of 2 gives 1500, which shows as 100. A result outside Short range throws
    ''' and ends in the handler.
    ''' </summary>
    Private Sub RefreshTemperatureDisplay()
        Try
            If DeviceObj.NeedsSettling Then
                Dim percent As Short = CShort(100 * (DeviceObj.LastPoll.lastTime - DeviceObj.LastUnsettledMeasuredAt).Seconds / DeviceObj.ThresholdTemperature)
                If percent < 0 Then percent = 0
                If percent > 100 Then percent = 100
                pBar.Value = percent
            Else : pBar.Value = 0
            End If

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "RefreshTemperatureDisplay")
        End Try

    End Sub

    Private Sub UserControl_Initialize()
        ' Starts both arrays with one element. DeviceObj is checked because it may not be assigned
        ' yet when the control is constructed.
        ReDim XData(0)
        ReDim YData(5, 0)

        If Not (DeviceObj Is Nothing) Then DeviceObj.LastUnsettledMeasuredAt = Now
        InitPlotArea()
    End Sub

    Private Sub InitPlotArea()
        Try
            With grfData
                .PeString.MainTitle = ""
                .PeString.SubTitle = ""
                .PeString.XAxisLabel = ""

                .PePlot.Method = SGraphPlottingMethod.Line
                .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
                .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal


                .PeFont.FontSize = FontSize.Large
                .PeAnnotation.Show = False
                .PeGrid.Option.YAxisOnRight = True
                .PeGrid.LineControl = GridLineControl.YAxis
                .PeColor.BitmapGradientMode = True ' shades 3D subsets 
                .PeColor.QuickStyle = QuickStyle.PastelInset
                ' This overrides the YAxis setting a few lines up, so grid lines are drawn in both
                ' directions.
                .PeGrid.LineControl = GridLineControl.Both ' displays lines on both X & Y axis


                .PeData.Subsets = numSubsets
                .PeGrid.Option.MultiAxisStyle = MultiAxisStyle.GroupAllAxes ' displays each subset with own yaxis
                .PeGrid.Option.MultiAxesSeparators = MultiAxesSeparators.Thin  ' displays separator between axes
                .PeGrid.Option.MultiAxisSeparatorSize = 10 ' size of separator
                .PeData.SubsetByPoint = False
                ' All 2000 slots are allocated up front. resetPlot then overwrites them, and the
                ' tick fills them one at a time.
                .PeData.Points = MaxPlotDataPoints

                ' Colours are indexed by subset (enum value minus 1). Alpha 128 makes every trace
                ' half transparent.
                .PeColor.SubsetColors(eMons.Temp - 1) = Color.FromArgb(128, 0, 255, 0)
                .PeColor.SubsetColors(eMons.SetTemp - 1) = Color.FromArgb(128, 200, 0, 200)
                .PeColor.SubsetColors(eMons.Power - 1) = Color.FromArgb(128, 255, 100, 100)
                .PeColor.SubsetColors(eMons.AmbientTemp - 1) = Color.FromArgb(128, 198, 198, 0)
                .PeColor.SubsetColors(4) = Color.FromArgb(128, 0, 200, 127)
                .PeColor.SubsetColors(5) = Color.FromArgb(128, 230, 140, 51)

                ' MUST DO THIS STEP PRIOR TO CONTROLLING
                ' OR CHANGING ANY DISPLAY ATTRIBUTES ON
                ' SEPARATE EACH AXIS IN MULTIPLE AXIS.
                .PeGrid.WorkingAxis = 0
                .PeString.YAxisLabel = "Deg C"
                .PePlot.Method = SGraphPlottingMethod.Line


                .PeGrid.WorkingAxis = 1
                .PeString.YAxisLabel = "Pow (%)"
                ' Axis 1 (power) is drawn as a filled area, while the other axes use lines.
                .PePlot.Method = SGraphPlottingMethod.Area

                .PeGrid.WorkingAxis = 2
                .PeString.YAxisLabel = "Deg C"
                .PePlot.Method = SGraphPlottingMethod.Line

                .PeGrid.WorkingAxis = 3
                .PeString.YAxisLabel = "Hum (%)"
                .PePlot.Method = SGraphPlottingMethod.Line


                .PeSpecial.DpiX = 600
                .PeSpecial.DpiY = 600
                .PeConfigure.RenderEngine = RenderEngine.Direct2D
                .PeConfigure.AntiAliasGraphics = True
                .PeConfigure.AntiAliasText = True


                ' Each entry is the count of consecutive subsets on that axis: 2 + 1 + 2 + 1 = 6 =
                ' numSubsets. Axis 0 gets indices 0 and 1, axis 1 gets index 2, axis 2 gets
                ' indices 3 and 4, and axis 3 gets index 5, matching the four axis labels set
                ' above.
                .PeGrid.MultiAxesSubsets(0) = 2 'temperature and set point share the first axis
                .PeGrid.MultiAxesSubsets(1) = eMons.Temp
                .PeGrid.MultiAxesSubsets(2) = 2 'ambient and dew point share the third axis
                .PeGrid.MultiAxesSubsets(3) = 1
                .PeUserInterface.Allow.MultiAxesSizing = True

                ' turn on all subsets 
                grfData.PeData.SubsetsToShow(0) = eMons.Temp
                grfData.PeData.SubsetsToShow(1) = eMons.SetTemp
                grfData.PeData.SubsetsToShow(2) = eMons.Power
                grfData.PeData.SubsetsToShow(3) = eMons.AmbientTemp
                grfData.PeData.SubsetsToShow(4) = eMons.Humid
                grfData.PeData.SubsetsToShow(5) = eMons.dew

                ' The -1 is overwritten at the first SubsetsToLegend assignment below. The legend
                ' ends up listing indices 0, 1, 3 and 4 only, so power and index 5 have no legend
                ' entry.
                .PeLegend.SubsetsToLegend(0) = -1
                .PeString.SubsetLabels(eMons.Temp - 1) = "Temperature"
                .PeString.SubsetLabels(eMons.SetTemp - 1) = "Set Point"
                .PeString.SubsetLabels(eMons.AmbientTemp - 1) = "Ambient"
                .PeString.SubsetLabels(4) = "Dew Point"
                .PeLegend.SubsetLineTypes(eMons.Temp - 1) = LineType.ThinSolid
                .PeLegend.SubsetLineTypes(eMons.SetTemp - 1) = LineType.ThinSolid
                .PeLegend.SubsetLineTypes(eMons.Power - 1) = LineType.ThinSolid
                .PeLegend.SubsetLineTypes(eMons.AmbientTemp - 1) = LineType.ThinSolid
                .PeLegend.SubsetLineTypes(eMons.dew - 1) = LineType.ThinSolid
                .PeLegend.SubsetLineTypes(eMons.Humid - 1) = LineType.ThinSolid

                .PeLegend.SimplePoint = True
                .PeLegend.SimpleLine = True
                .PeLegend.Style = LegendStyle.OneLineInsideAxis
                .PeLegend.SubsetsToLegend(0) = eMons.Temp - 1
                .PeLegend.SubsetsToLegend(1) = eMons.SetTemp - 1
                .PeLegend.SubsetsToLegend(2) = eMons.AmbientTemp - 1
                .PeLegend.SubsetsToLegend(3) = 4

                .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert

                'key the pe to know the x-axis is null when preparing maximum and minimum values
                'denotes gap between plot spans
                .PeData.NullDataValueX = NullX 'key the pe to know the x-axis is null when preparing maximum and minimum values
                .PeData.NullDataValue = NullY 'denotes gap between plot spans
                .PePlot.Option.NullDataGaps = True

                .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.MinMax
                .PeConfigure.PrepareImages = True
                .PeConfigure.CacheBmp = True
                ' X values are OLE Automation dates held as doubles, which matches the ToOADate
                ' values the tick writes and the Xii values it reads back.
                .PeData.DateTimeMode = True
                .PeData.UsingXDataii = True
                ' Must come after Subsets and Points are set, because resetPlot sizes its fill
                ' from them.
                resetPlot()


            End With
        Catch ex As Exception
            ' Errors are only shown in a message box, so the chart may be left partly configured.
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub _PeTableAnnotation(ByVal sender As System.Object, ByVal e As TableAnnotationEventArgs)

        ' Check if should toggle a legend
        Dim hsdHotSpot As HotSpotData = grfData.PeFunction.GetHotSpotData
        ' Data2 of the hot spot is the clicked table row.
        Dim nRowHit As Integer = hsdHotSpot.Data2

        If hsdHotSpot.Type = HotSpotType.TableAnnotation Then

            ' Green means shown. Any other colour counts as hidden, so the click switches the row
            ' on.
            Dim NewState As Boolean = grfData.PeAnnotation.Table.Color(0, nRowHit).ToArgb <> System.Drawing.Color.LightGreen.ToArgb

            grfData.PeAnnotation.Table.Color(0, nRowHit) = CType(IIf(NewState, Color.LightGreen, Color.LightPink), Color)
            ' Each row toggles the subsets of one axis group from MultiAxesSubsets: row 0 indices
            ' 0 and 1, row 1 index 2, row 2 indices 3 and 4, row 3 index 5. Writing 0 hides a
            ' subset and writing the nonzero enum value shows it.
            Select Case nRowHit
                Case 0
                    grfData.PeData.SubsetsToShow(eMons.Temp - 1) = CInt(IIf(NewState, eMons.Temp, 0))
                    grfData.PeData.SubsetsToShow(eMons.SetTemp - 1) = CInt(IIf(NewState, eMons.SetTemp, 0))
                Case 1
                    grfData.PeData.SubsetsToShow(eMons.Power - 1) = CInt(IIf(NewState, eMons.Power, 0))

                Case 2
                    grfData.PeData.SubsetsToShow(eMons.AmbientTemp - 1) = CInt(IIf(NewState, eMons.AmbientTemp, 0))
                    grfData.PeData.SubsetsToShow(eMons.Humid - 1) = CInt(IIf(NewState, eMons.Humid, 0))
                Case 3
                    grfData.PeData.SubsetsToShow(eMons.dew - 1) = CInt(IIf(NewState, eMons.dew, 0))
            End Select

            grfData.Refresh()
        End If
    End Sub
    Private Sub tmrPlotRefresh_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrPlotRefresh.Tick

        Dim Ticks(numSubsets - 1) As Single


        ' Nothing is read or plotted until the owner assigns a device that reports itself present.
        If DeviceObj Is Nothing Then Exit Sub
        If Not DeviceObj.Present Then Exit Sub

        ' t is used only by the Debug.Print below.
        Dim t As Date = Date.FromOADate(grfData.PeData.Xii(0, 0))
        Dim lastPoll As PollUnit = DeviceObj.LastPoll
        Dim lastAuxPoll As AuxPollUnit = DeviceObj.LastAuxPoll

        Ticks(eMons.Temp - 1) = CSng(lastPoll.Temp)
        Ticks(eMons.SetTemp - 1) = CSng(lastPoll.SetPt)
        Ticks(eMons.Power - 1) = CSng(lastPoll.Pwr)
        Ticks(eMons.AmbientTemp - 1) = lastAuxPoll.Amb
        ' Indices 0 to 2 come from the controller poll and indices 3 to 5 from the auxiliary poll.
        ' The X array further down follows the same split.
        Ticks(4) = lastAuxPoll.DewP
        Ticks(5) = lastAuxPoll.Humid

        ' A failed aux poll shows up as a zero timestamp. Writing NullY to indices 3 to 5 makes
        ' those traces gap instead of dropping to stale values.
        If lastAuxPoll.lastTime.ToOADate = 0 Then 'if last aux poll failed, mark aux outputs null
            Ticks(eMons.AmbientTemp - 1) = NullY
            Ticks(4) = NullY
            Ticks(5) = NullY
        End If
        'display the latest temps
        lblTemp.Text = lastPoll.Temp.ToString("f1")
        lblSetP.Text = lastPoll.SetPt.ToString("f1")
        lblPower.Text = lastPoll.Pwr.ToString("f1")
        lblHum.Text = lastAuxPoll.Humid.ToString("f1")
        lblDew.Text = lastAuxPoll.DewP.ToString("f1")
        lblAmbient.Text = lastAuxPoll.Amb.ToString("f1")

        ' OA dates count days, so dividing milliseconds by 86,400,000 converts them. For example,
        ' msPortion 500 adds about 0.0000058 days.
        Dim dtPWC As Double = lastPoll.lastTime.ToOADate + lastPoll.msPortion / 86400000.0
        Dim dtAUX As Double = lastAuxPoll.lastTime.ToOADate + lastAuxPoll.msPortion / 86400000.0
        If dtAUX = 0 Then dtAUX = dtPWC 'if aux data poll is not available, use dtPWC to store Y data -- it will not be plotted anyway

        ' Elapsed time is measured from the X of the last written slot, which stays at index
        ' MaxPlotDataPoints - 1 once the buffer is full.
        Dim msSinceLastTick As Double = (Date.FromOADate(dtPWC) - Date.FromOADate(grfData.PeData.Xii(0, CurPointNum))).TotalMilliseconds

        'add the new datapoints
        If CurPointNum < MaxPlotDataPoints - 1 OrElse msSinceLastTick >= 1000 * DeviceObj.PlotViewWindowS / MaxPlotDataPoints And Me.Visible And Not PausePlotRefresh Then
            'if plot is at the end prepare to add new data
            If CurPointNum < MaxPlotDataPoints - 1 Then CurPointNum += 1 'increment current plot point number but do not go beyond the plot boundary

            ' Only output is the debugger log.
            Debug.Print(t.ToLongTimeString & " " & msSinceLastTick.ToString & " " & Me.Visible.ToString)
            'Insert XData For all subsets simultaneously.
            Api.PEvsetW( _
            grfData.PeSpecial.HObject, _
            3659, _
            New Double() {dtPWC, dtPWC, dtPWC, dtAUX, dtAUX, dtAUX}, _
            1)

            'Insert YData
            Api.PEvsetW( _
            grfData.PeSpecial.HObject, _
            3276, _
            Ticks, _
            1)



            ' BeginInvoke queues resetChartImageSub to run after this handler returns rather than
            ' reinitializing here.
            If grfData.Visible And Me.Visible Then 'reset image only if the plot area is visible
                ' note: deadlock, crash when resize window
                ' unmanaged code bug if reinitialize before Windows API message times out.
                BeginInvoke(myReset)
            End If
        End If

        'update status info from the temperatures
        If DeviceObj.NeedsSettling Then
            ' The bar is split in two halves: 0 to 50 while approaching the set point, and 50 to
            ' 100 while holding within ThresholdTemperature for ThresholdTime seconds.
            Dim delta As Double = Math.Abs(lastPoll.Temp - lastPoll.SetPt)
            Dim secs As Single

            If delta < DeviceObj.ThresholdTemperature Then
                secs = CSng((Now - DeviceObj.LastUnsettledMeasuredAt).TotalSeconds)
                ' For example, ThresholdTime 60 and secs 30 give 50 + 25 = 75. Past 60 s the bar
                ' shows 100.
                pBar.Value = CInt(IIf((secs > DeviceObj.ThresholdTime), 100, 50 + secs / DeviceObj.ThresholdTime * 50))
            Else
                secs = 0

                'Estimate progress assuming delta is an exponential function; at 50% of S0, the progress will jump to 50%
                Dim progress As Double = (1 - delta / Math.Abs(lastPoll.SetPt - DeviceObj.LastSetPoint)) * 50
                pBar.Value = CInt(IIf(lastPoll.SetPt = DeviceObj.LastSetPoint, 50, IIf(progress >= 0, progress, 0)))
            End If

            lblElapsed.Text = secs.ToString("f1")
            lblPaused.Text = CStr(IIf(DeviceObj.SetPointPaused, DeviceObj(0), "-"))
        Else
            lblElapsed.Text = "-"
            pBar.Value = 0
            lblPaused.Text = "-"
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds the chart image from the current data and invalidates it so it repaints. It is
    ''' reached through BeginInvoke from the tick and from Load.
    ''' </summary>
    Public Sub resetChartImageSub()
        grfData.PeFunction.Reinitialize()
        grfData.Invalidate()
    End Sub
    Public Sub resetPlot()
        ' Shrinking to one point and reinitializing discards the old image before the buffer is
        ' restored to full size.
        grfData.PeData.Points = 1
        grfData.PeFunction.ReinitializeResetImage()
        grfData.Refresh()
        grfData.PeData.Points = MaxPlotDataPoints
        ' zero out old plot data
        Api.PEvsetEx(grfData.PeSpecial.HObject, 3013, 0, grfData.PeData.Subsets * grfData.PeData.Points, 0, 0.0)
        Api.PEvsetEx(grfData.PeSpecial.HObject, 2140, 0, grfData.PeData.Subsets * grfData.PeData.Points, 0, NullY)
        ' Restarts filling, so following ticks again append without the time or visibility checks.
        CurPointNum = 0

        grfData.PeFunction.ReinitializeResetImage()
        grfData.Refresh()

    End Sub
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        resetPlot()
    End Sub


    Private Sub SubsetEnable(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The checkbox Tag must hold an integer subset index from 0 to 5, because CInt on the Tag
        ' throws otherwise. A checked box writes 1 and an unchecked box writes 0.
        grfData.PeData.SubsetsToShow(CInt(CType(sender, CheckBox).Tag)) = CInt(IIf(CType(sender, CheckBox).Checked, 1, 0))
    End Sub

    Private Sub ctrlSettleTemp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' All six checkboxes share one handler and are told apart only by their Tag.
            AddHandler chkT.CheckedChanged, AddressOf SubsetEnable
            AddHandler chkAmbient.CheckedChanged, AddressOf SubsetEnable
            AddHandler chkPower.CheckedChanged, AddressOf SubsetEnable
            AddHandler chkDew.CheckedChanged, AddressOf SubsetEnable
            AddHandler chkHumid.CheckedChanged, AddressOf SubsetEnable
            AddHandler chkSetPoint.CheckedChanged, AddressOf SubsetEnable

            ' This subtitle is shown until something else replaces it.
            grfData.PeString.SubTitle = "Could not connect to the controller"
            ' Deferred so the chart is reinitialized after Load has finished.
            BeginInvoke(myReset)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Load")
        End Try
    End Sub

    Private Sub grfData_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grfData.MouseUp
        ' Resumes both the timer and appending once the button is released.
        PausePlotRefresh = False
        tmrPlotRefresh.Enabled = True
    End Sub

    Private Sub grfData_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grfData.MouseDown
        ' Stops the timer, so no points are added while the user drags on the chart, for example
        ' to zoom.
        PausePlotRefresh = True
        tmrPlotRefresh.Enabled = False
    End Sub
End Class
