' Lets the user edit the parameters of a write/read recovery test object and plots the raw curves
' that test raises. RunTimeInit must run before Load: it sets OwnerTest, moves the parameter panel
' into the splitter and configures the graph, and Load then reads OwnerTest to fill every control.
' After that, each combo box, check box and text box writes its value straight back to OwnerTest.
' Raw data events are posted to the UI thread, and each subset's X/Y arrays are copied into the
' graph. Disposing the control stores the parameters and drops the test reference.
Imports Quasi97
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums
Friend Class ucWRRecovery
    Inherits ucGenericTestForm

    ''' <summary>
    ''' Declared WithEvents so the NewRawDataAvailable handler below binds to whatever object is
    ''' assigned; set in RunTimeInit and cleared on dispose.
    ''' </summary>
    Public WithEvents OwnerTest As clsWRRecovery
    Const ErrModID As String = "ucWRRecovery: "

    ''' <summary>
    ''' Gain is 1-based while the list is 0-based, so index = Gain - 1. With a sampling rate of 500
    ''' there are four entries, otherwise two. For example, Gain 3 selects "Mid High" at 500, but
    ''' elsewhere 2 &lt; 2 fails and index 1 (Low Gain) is chosen.
    ''' </summary>
    Public Sub PopulateBackendGain()
        Try
            With Me.cmbGainSel
                .SuspendLayout()
                With .Items
                    .Clear()
                    .Add("High Gain (20dB)")
                    .Add("Low Gain (5dB)")
                    If QST.Popcorn2Parameters.SamplingRate = 500 Then
                        .Add("Mid High (15dB)")
                        .Add("Mid Low (10dB)")
                    End If
                    ' Setting SelectedIndex raises cmbGainSel_SelectedIndexChanged when the index
                    ' changes, so the fallback to index 1 also writes Gain = 2 back to the test.
                    If OwnerTest.Gain - 1 < .Count Then
                        Me.cmbGainSel.SelectedIndex = OwnerTest.Gain - 1
                    Else
                        Me.cmbGainSel.SelectedIndex = 1
                    End If
                End With
                .ResumeLayout()
            End With
        Catch ex As Exception
            ExceptionHandler("PopulateBackEndGain", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the 1-based gain: index 0 gives Gain 1, index 3 gives Gain 4.
    ''' </summary>
    Private Sub cmbGainSel_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbGainSel.SelectedIndexChanged
        OwnerTest.Gain = cmbGainSel.SelectedIndex + 1
    End Sub

    Private Sub btnPreConditioning_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPreConditioning.Click
        OwnerTest.PreConditioning.ShowForm()
        ' After the dialog closes, the button image shows whether any stress item is now enabled.
        btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems(), My.Resources.checked, My.Resources.unchecked)
    End Sub


    Private Sub chkBiasOnDuringWrite_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBiasOnDuringWrite.CheckedChanged
        OwnerTest.BiasOnDuringWrite = Me.chkBiasOnDuringWrite.Checked
    End Sub


    Private Sub cmbFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFilter.SelectedIndexChanged
        ' The filter is stored as the raw list index, and Load restores it the same way, so the
        ' item order from InitFilterCMB must stay stable.
        OwnerTest.UnivFilter = cmbFilter.SelectedIndex
    End Sub

    ''' <summary>
    ''' Refreshes the title and the preconditioning image from the test; Load runs it once and also
    ''' assigns it to the inherited Activate delegate.
    ''' </summary>
    Public Sub MyActivate()
        Try
            Text = OwnerTest.TestID & "." & OwnerTest.UserName
            btnPreConditioning.Image = IIf(OwnerTest.PreConditioning.HasEnabledStressItems(), My.Resources.checked, My.Resources.unchecked)
        Catch ex As Exception
            ExceptionHandler("Activate", ex, ErrModID)
        End Try
    End Sub

    Protected Overrides Sub ShowSubsets(ByVal rslist() As Integer)

    End Sub

    Protected Overrides Sub onNewDataAvailable(ByVal ColResultsCount As Integer, ByVal colidx As Integer, ByVal DataPointNum As Integer, ByVal subsnum As Integer)

    End Sub

    ''' <summary>
    ''' Saves the current parameters before the control goes away; clearing OwnerTest also detaches
    ''' the WithEvents handler, and the Nothing check makes a repeated call do nothing.
    ''' </summary>
    Private Sub ucWRRecovery_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If OwnerTest IsNot Nothing Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Order matters here: the filter list must exist before its index is set, and
    ''' RestoreParameters must run before any value is read. Setting each control fires its change
    ''' handler, which writes the same value back to OwnerTest.
    ''' </summary>
    Private Sub frmWRRecovery_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            Me.lblPreampGainVal.Text = Popcrn.PreampRdxRdyGain
            InitFilterCMB(cmbFilter)
            With OwnerTest
                .RestoreParameters()
                PopulateBackendGain()
                Me.cmbFilter.SelectedIndex = .UnivFilter
                Me.txtCycles.Text = CStr(.Cycles)
                ' IIf yields 1 or 0, which is converted to the Boolean Checked value.
                Me.chkBiasOnDuringWrite.Checked = IIf(.BiasOnDuringWrite = True, 1, 0)
                Me.txtWriteCurrent.Text = CStr(.WriteCurrent)
                Me.txtWriteDuration.Text = CStr(.WriteDuration)
                Me.txtReadDuration.Text = CStr(.ReadDuration)
                Me.txtFreq.Text = CStr(.Frequency)
                Me.txtRecoveryThreshold.Text = CStr(.RecoveryThreshold)
                Me.txtRecoveryPercent.Text = CStr(.RecoveryPercent)
                Me.txtRecWin.Text = CStr(.RecoveryWindow)
                ' RecoveryMethod is used directly as the combo index, matching how
                ' OptRecoveryMethod_CheckedChanged stores it.
                Me.cmbRecoveryMethod.SelectedIndex = CByte(.RecoveryMethod)
                ' The bias option can be changed only when the hardware reports support for
                ' turning bias off during write.
                chkBiasOnDuringWrite.Enabled = hdwBiasOFFDuringWriteSupport()
            End With

            Activate = New System.Windows.Forms.MethodInvoker(AddressOf MyActivate)
            MyActivate()
        Catch e As Exception
            ExceptionHandler("Load", e, ErrModID)
        End Try
    End Sub

    Private Sub OptRecoveryMethod_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbRecoveryMethod.SelectedIndexChanged
        OwnerTest.RecoveryMethod = cmbRecoveryMethod.SelectedIndex
    End Sub

    ''' <summary>
    ''' Each text box commits on losing focus: Val takes the leading number (for example "12abc"
    ''' gives 12, and text with no number gives 0). The box is then rewritten from the property, so
    ''' it shows what the setter actually kept.
    ''' </summary>
    Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.LostFocus
        OwnerTest.Cycles = Val(Me.txtCycles.Text)
        txtCycles.Text = CStr(OwnerTest.Cycles)
    End Sub

    Private Sub txtFreq_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFreq.LostFocus
        OwnerTest.Frequency = Val(Me.txtFreq.Text)
        txtFreq.Text = CStr(OwnerTest.Frequency)
    End Sub
    Private Sub txtReadDuration_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReadDuration.LostFocus
        OwnerTest.ReadDuration = Val(Me.txtReadDuration.Text)
        txtReadDuration.Text = CStr(OwnerTest.ReadDuration)
    End Sub


    Private Sub txtRecoveryPercent_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRecoveryPercent.LostFocus
        OwnerTest.RecoveryPercent = Val(Me.txtRecoveryPercent.Text)
        txtRecoveryPercent.Text = CStr(OwnerTest.RecoveryPercent)
    End Sub

    Private Sub txtRecoveryThreshold_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRecoveryThreshold.LostFocus
        OwnerTest.RecoveryThreshold = Val(Me.txtRecoveryThreshold.Text)
        txtRecoveryThreshold.Text = CStr(OwnerTest.RecoveryThreshold)
    End Sub

    Private Sub txtRecWin_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRecWin.LostFocus
        OwnerTest.RecoveryWindow = Val(Me.txtRecWin.Text)
        txtRecWin.Text = CStr(OwnerTest.RecoveryWindow)
    End Sub

    Private Sub txtWriteCurrent_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWriteCurrent.LostFocus
        OwnerTest.WriteCurrent = Val(Me.txtWriteCurrent.Text)
        txtWriteCurrent.Text = CStr(OwnerTest.WriteCurrent)
    End Sub

    Private Sub txtWriteDuration_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWriteDuration.LostFocus
        OwnerTest.WriteDuration = Val(Me.txtWriteDuration.Text)
        txtWriteDuration.Text = CStr(OwnerTest.WriteDuration)
    End Sub
    ''' <summary>
    ''' Keeps both the key and the typed reference before anything else uses OwnerTest, then lays
    ''' out the parameter panel, sets up the graph and refreshes the stats grid columns.
    ''' </summary>
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        OwnerTest = OwnerTestptr

        'Firstly - set the stats to be displayed on the form to match those from the options
        'Do not pass the stats to the app for inclusion in the SDF as this can rapidly grow a file to many megabytes in size
        OwnerTestptr.StatsToHide = QST.OptionsParameters.ExportStatsFromOptions
        Me.InitDefaultTestForm(pnlWRParams)

        With grfdata
            .PeString.YAxisLabel = "Amplitude (uV)"
            .PeString.XAxisLabel = "Time (us)"
            Dim c As Color
            Dim l As Integer
            OwnerTest.GetSeriesColor(1, 1, c, l)
            .PePlot.Method = CType(8, SGraphPlottingMethod)
            .PePlot.MethodII = CType(8, SGraphPlottingMethodII)
            .PePlot.PointSize = CType(3, PointSize)


            ' Neither axis has a manual range, so the graph autoscales with 5 percent padding
            ' around the data.
            .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
            .PeGrid.Configure.XAxisScaleControl = CType(1, ScaleControl)
            .PeGrid.Configure.YAxisScaleControl = CType(1, ScaleControl)
            .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
            .PeLegend.Location = CType(0, LegendLocation)
            .PeAnnotation.Show = True
            .PeAnnotation.Graph.Show = True
            .PeUserInterface.Cursor.PromptTracking = True
            .PeUserInterface.Cursor.PromptStyle = CursorPromptStyle.XYValues
            .PeGrid.Configure.AutoMinMaxPadding = 5
            .PeConfigure.PrepareImages = True
            .PeData.SubsetByPoint = True
            ' Points whose X equals -9999 or whose Y equals 0 are treated as missing and are not
            ' drawn.
            .PeData.NullDataValueX = -9999
            .PeData.NullDataValue = 0
            .PePlot.Option.CurveGranularity = 1

            .PePlot.DataShadows = DataShadows.None
            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
            .PeLegend.SubsetsToLegend(0) = -1 'all subsets will go to the legend
            .PeFunction.ReinitializeResetImage()
            .Invalidate()
        End With
        clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
    End Sub

    ''' <summary>
    ''' When a panel is given, everything in Panel1 is removed and the panel is moved there from the
    ''' form. The splitters are then sized from the panel's minimum size: for example, with pnlMain
    ''' 1000 wide and a minimum width of 300, the splitter goes to 700. Without a panel, the grid is
    ''' bound to the parameter collection.
    ''' </summary>
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Control = Nothing)
        If Not paramMenu Is Nothing Then
            Dim pane1 As SplitterPanel = Me.pnlParamResult.Panel1
            While pane1.Controls.Count > 0
                pane1.Controls.RemoveAt(0)
            End While
            Me.Controls.Remove(paramMenu)
            pane1.Controls.Add(paramMenu)
            Me.pnlMain.Dock = DockStyle.Fill
            Me.pnlParamResult.SplitterDistance = pane1.Controls.Item(0).MinimumSize.Height
            Me.pnlMain.SplitterDistance = Me.pnlMain.Width - pane1.Controls.Item(0).MinimumSize.Width

            'now initialize the other guy so UI is consistantly positioned
            paramMenu.Dock = DockStyle.Fill
            pane1.AutoScroll = True

        Else
            Me.grdTestParam.DataSource = OwnerTest.colParameters
        End If
    End Sub
    ''' <summary>
    ''' Created once so every BeginInvoke call reuses the same delegate to onNewRawDataAvailable.
    ''' </summary>
    Dim ptrOnNewRawData As New clsWRRecovery.delOnNewrawData(AddressOf onNewRawDataAvailable)

    ''' <summary>
    ''' The event may come from a worker thread, so the update is posted to the UI thread with
    ''' BeginInvoke and does not wait for the plot.
    ''' </summary>
    Private Sub ownertest_NewrawDataAvailable(ByVal SubsNum As Integer, ByVal xData() As Single, ByVal yData() As Single, ByVal lbl As String) Handles OwnerTest.NewRawDataAvailable
        BeginInvoke(ptrOnNewRawData, SubsNum, xData, yData, lbl)
    End Sub

    ''' <summary>
    ''' A negative SubsNum resets the graph to one subset of one point. Otherwise Points grows to
    ''' the longest array seen and Subsets grows to SubsNum + 1. The arrays are written into the
    ''' graph's flat storage, where subset n starts at Points * n: with 100 points, subset 2 starts
    ''' at 200.
    ''' </summary>
    Private Sub onNewRawDataAvailable(ByVal SubsNum As Integer, ByVal xData() As Single, ByVal yData() As Single, ByVal lbl As String)
        Try

            Dim style As Integer
            Dim c As Color
            With grfdata
                If SubsNum < 0 Then 'reinitialize
                    .PeData.Subsets = 1
                    .PeData.Points = 1
                    Exit Sub
                End If
                If .PeData.Points < UBound(xData) + 1 Then 'reallocate points per subset
                    .PeData.Points = UBound(xData) + 1
                End If
                If SubsNum + 1 > .PeData.Subsets Then
                    .PeData.Subsets = SubsNum + 1
                End If
                ' Writes the X array and then the Y array through raw PEvsetEx calls, using the
                ' subset's start offset and the array lengths.
                Api.PEvsetEx(.PeSpecial.HObject, 2135, .PeData.Points * SubsNum, UBound(xData) + 1, xData, 0)
                Api.PEvsetEx(.PeSpecial.HObject, 2140, .PeData.Points * SubsNum, UBound(yData) + 1, yData, 0)
                .PeString.SubsetLabels(SubsNum) = lbl
                ' The line style and color come from the test, so each subset keeps the look the
                ' test assigns to it.
                OwnerTest.GetSeriesColor(0, SubsNum, c, style)
                .PePlot.SubsetLineTypes(SubsNum) = style
                .PePlot.SubsetColors(SubsNum) = c
                ' Adds this subset to the set being graphed, so new curves appear even after the
                ' display was narrowed to a few subsets.
                .PeData.RandomSubsetsToGraph(SubsNum) = SubsNum
                .PeFunction.ReinitializeResetImage()
                .Invalidate()
            End With
        Catch ex As Exception
            ExceptionHandler("NewRawDataAvail", ex, ErrModID)
        End Try
    End Sub
    Protected Overrides Sub btnShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' A -1 in element 0 graphs every subset again; the image has to be rebuilt before the
            ' repaint shows the change.
            grfData.PeData.RandomSubsetsToGraph(0) = -1
            grfData.PeFunction.ReinitializeResetImage()
            grfData.Invalidate()
        Catch ex As Exception
            ExceptionHandler("ShowAll", ex, ErrModID)
        End Try
    End Sub
End Class
