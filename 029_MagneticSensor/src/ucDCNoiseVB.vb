' A WinForms user control that edits the settings of a clsDCNoiseVBias test and sets up its
' ProEssentials graph. RunTimeInit binds OwnerTest to the passed test, moves the parameter panel
' into the split layout, adds a "Customize Results" menu entry and configures the chart. The Load
' handler does nothing unless OwnerTest is already set. When it runs, it restores the saved
' parameters and copies them into the combo and text boxes. Each change to a combo or text box is
' written straight back into OwnerTest, and on dispose the parameters are stored and the reference
' is dropped.
Option Strict Off
Option Explicit On
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums
Public Class ucDCNoiseVB
    Inherits Quasi97.ucGenericTestForm
    ''' <summary>
    ''' Typed view of the test passed to RunTimeInit, which every handler reads and writes; it is
    ''' set to Nothing on dispose.
    ''' </summary>
    Public OwnerTest As clsDCNoiseVBias
    Private Const ErrModID As String = "frmDCNoiseVBias: "

    ''' <summary>
    ''' Toggles a result-definition editor on the first results tab. If the tab holds one control, a
    ''' ucResultDefinition bound to OwnerTest.ResDef is added, docked and brought to front.
    ''' BringToFront moves it to index 0 of the collection, so the next call's RemoveAt(0) removes
    ''' that editor and leaves the original control.
    ''' </summary>
    Private Sub CustomizeResults(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ctl As Control.ControlCollection = tbResults.TabPages(0).Controls
        If ctl.Count = 1 Then
            Dim d As New Quasi97.ucResultDefinition()
            d.ownerObj = OwnerTest.ResDef
            ctl.Add(d)
            ctl.Item(1).Dock = DockStyle.Fill
            ctl.Item(1).BringToFront()
        Else
            ctl.RemoveAt(0)
        End If
        ctl = Nothing
    End Sub
    Private Sub cmbDevice_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDevice.SelectedIndexChanged
        OwnerTest.DeviceType = cmbDevice.SelectedIndex
    End Sub
    Private Sub cmbMeasRange_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMeasRange.SelectedIndexChanged
        ' Stores the numeric value of the selected item's text rather than its index; Load maps
        ' the value back to an index.
        OwnerTest.MeasureRange = Single.Parse(cmbMeasRange.Text)
    End Sub
    Private Sub cmbXAxis_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbXAxis.SelectedIndexChanged
        OwnerTest.XAxis = cmbXAxis.SelectedIndex
        ' The axis label is looked up from XAxisString using the new XAxis index, so label and
        ' selection change together.
        grfdata.PeString.XAxisLabel = OwnerTest.XAxisString(OwnerTest.XAxis)
    End Sub
    Private Sub cmbYAxis_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbYAxis.SelectedIndexChanged
        OwnerTest.YAxis = cmbYAxis.SelectedIndex
        ' If the units string is "uV", the label becomes "Amplitude (uV)", the same as the default
        ' set in RunTimeInit.
        grfdata.PeString.YAxisLabel = "Amplitude (" & OwnerTest.YAxisUnitsStr(OwnerTest.YAxis) & ")"
    End Sub
    Private Sub btnStress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        ' After the stress form call returns, the button shows as checked only if some stress item
        ' is enabled.
        btnStress.Checked = OwnerTest.Stress.HasEnabledStressItems
    End Sub
    ''' <summary>
    ''' Titles the graph as "TestID.UserName". Load stores this method in Activate and also calls it
    ''' once.
    ''' </summary>
    Private Sub myActivate()
        If Not OwnerTest Is Nothing Then
            grfdata.PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
        End If
    End Sub
    Public Overloads Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        Try
            MyBase.RunTimeInit(OwnerTestptr)
            OwnerTestKey = OwnerTestptr.Key
            OwnerTest = CType(OwnerTestptr, clsDCNoiseVBias)
            ' The hidden statistics come from the export options and are applied to the stats grid
            ' at the end of this method.
            OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions
            InitDefaultTestForm(pnlParameters)
            ' The menu entry runs CustomizeResults each time it is chosen, adding or removing the
            ' result editor.
            contextMenuParams.Items.Add("Customize Results", Nothing, AddressOf CustomizeResults)
            With Me.grfdata
                .PeString.YAxisLabel = "Amplitude (uV)"
                .PeString.XAxisLabel = "Time (ms)"
                .PePlot.Method = 0
                .PePlot.PointSize = PointSize.Micro
                .PeGrid.Configure.ManualScaleControlX = 0
                .PeGrid.Configure.ManualScaleControlY = 0
                .PeGrid.Configure.XAxisScaleControl = 1
                .PeGrid.Configure.YAxisScaleControl = 1
                .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
                .PeGrid.Configure.AutoMinMaxPadding = 5
                .PeConfigure.PrepareImages = True
                .PeUserInterface.Cursor.PromptTracking = True
                .PeUserInterface.Cursor.PromptStyle = CursorPromptStyle.XYValues
                ' The chart starts with one subset of one point. Data points equal to the null
                ' values below are treated as empty by the chart.
                .PeData.SubsetByPoint = True
                .PeData.NullDataValueX = 0.0#
                .PeData.NullDataValue = -1.0E+09
                .PeData.Points = 1
                .PeData.Subsets = 1
                .PePlot.Option.CurveGranularity = CurveGranularity.Medium
                .PePlot.DataShadows = DataShadows.None

                .PeLegend.SubsetsToLegend(0) = -1
                ' Applies the settings above and rebuilds the chart image; Invalidate then
                ' repaints it.
                .PeFunction.ReinitializeResetImage()
                .Invalidate()
            End With
            Quasi97.clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)

        Catch ex As Exception
            UTILS.ExceptionHandler("RunTimeInit", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' With a panel, Panel1 of the split container is emptied and the panel moved into it. The
    ''' splitters are sized from the panel's AutoScrollMinSize plus its margin: a 300x200 panel with
    ''' a 6x6 margin gives a top splitter at 206 and a right pane 306 wide. Without a panel, the
    ''' parameter grid is bound to colParameters instead.
    ''' </summary>
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As System.Windows.Forms.Panel = Nothing)
        If Not paramMenu Is Nothing Then
            With pnlParamResult.Panel1
                While .Controls.Count > 0
                    .Controls.RemoveAt(0)
                End While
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
    Private Sub ucDCNoiseVB_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not OwnerTest Is Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub
    Private Sub ucDCNoiseVBias_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Dim x As Integer
        Dim smallest_range As Integer

        If Not OwnerTest Is Nothing Then
            Try
                ' Rebuilt before ChannelTypes is enumerated to fill the device list.
                OwnerTest.RebuildChannels()
                cmbDevice.Items.Clear()
                For Each d As String In OwnerTest.ChannelTypes
                    cmbDevice.Items.Add(d)
                Next

                btnStress.Checked = OwnerTest.Stress.HasEnabledStressItems
                lblCapDiscardSamples.Visible = GEnableFieldPattern
                txtDiscardSamples.Visible = GEnableFieldPattern
                ' This drops "Field (Oe)" before the saved XAxis is applied, so a saved Field
                ' axis is not in the list; the combo is then left unselected and XAxis kept.
                If Not GEnableFieldPattern Then cmbXAxis.Items.RemoveAt(cmbXAxis.Items.Count - 1)
                ' Restored before any control is filled. Setting a SelectedIndex below runs its
                ' handler, which writes that selection back into OwnerTest.
                OwnerTest.RestoreParameters()
                txtVBias.Text = OwnerTest.VBias
                txtDiscardSamples.Text = OwnerTest.DiscardSamples
                txtSamples.Text = OwnerTest.Samples
                txtSampleTime.Text = OwnerTest.SampleTime
                txtField.Text = OwnerTest.Field
                If OwnerTest.XAxis < cmbXAxis.Items.Count Then cmbXAxis.SelectedIndex = OwnerTest.XAxis
                cmbYAxis.SelectedIndex = OwnerTest.YAxis
                ' Keeps the last index whose value is at least MeasureRange. With items 1, 10 and
                ' 100 and a range of 5 the loop ends at 2, and if no item qualifies it stays 0.
                ' Changing the selection then stores that item's value as MeasureRange.
                For x = 0 To cmbMeasRange.Items.Count - 1
                    If OwnerTest.MeasureRange <= UTILS.myVal(cmbMeasRange.Items(x).ToString) Then smallest_range = x
                Next x
                cmbMeasRange.SelectedIndex = smallest_range
                cmbChnl.SelectedIndex = CType(OwnerTest.MRChan, Short)
                ' A saved device index beyond the listed channel types leaves the combo unchanged
                ' and only informs the user.
                If CType(OwnerTest.DeviceType, Short) < cmbDevice.Items.Count Then
                    cmbDevice.SelectedIndex = CType(OwnerTest.DeviceType, Short)
                Else
                    UTILS.MyMesgBox("[" & ErrModID & "] Device is not available in current configuration.", MessageBoxButtons.OK, "MagneticSensor", MessageBoxIcon.Information)
                End If
                Activate = New System.Windows.Forms.MethodInvoker(AddressOf myActivate)
                myActivate()
            Catch ex As Exception
                UTILS.ExceptionHandler("Load", ex, ErrModID)
            End Try
        End If
    End Sub
    Private Sub txtDiscardSamples_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDiscardSamples.Leave
        ' Empty, non-numeric or over-32767 text stores 0.
        Short.TryParse(txtDiscardSamples.Text, OwnerTest.DiscardSamples)
        ' Rewrites the box from the stored value, so rejected text shows as 0.
        txtDiscardSamples.Text = OwnerTest.DiscardSamples
    End Sub
    Private Sub txtField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtField.Leave
        ' With Option Strict Off the text is converted implicitly on assignment; reading it back
        ' shows the value actually stored.
        OwnerTest.Field = txtField.Text
        txtField.Text = OwnerTest.Field
    End Sub
    Private Sub txtSamples_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSamples.Leave
        ' TryParse sets the out value to 0 on failure, so empty or non-numeric text stores 0
        ' Samples. The same holds for SampleTime and VBias below.
        Integer.TryParse(txtSamples.Text, OwnerTest.Samples)
        txtSamples.Text = OwnerTest.Samples
    End Sub
    Private Sub txtSampleTime_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSampleTime.Leave
        Single.TryParse(txtSampleTime.Text, OwnerTest.SampleTime)
        txtSampleTime.Text = OwnerTest.SampleTime
    End Sub
    Private Sub txtVBias_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtVBias.Leave
        Single.TryParse(txtVBias.Text, OwnerTest.VBias)
        txtVBias.Text = OwnerTest.VBias
    End Sub

    Private Sub cmbChnl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbChnl.SelectedIndexChanged
        ' The index is cast to the eMRChan enum, and the stored value is reassigned to the combo.
        ' When the two are equal, no further change event fires.
        OwnerTest.MRChan = CType(cmbChnl.SelectedIndex, clsDCNoiseVBias.eMRChan)
        cmbChnl.SelectedIndex = OwnerTest.MRChan
    End Sub

End Class
