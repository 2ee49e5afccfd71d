Imports Quasi97
Imports Q97Shared
Imports Gigasoft.ProEssentials.Enums

''' <summary>
''' Settings editor and live chart for a TemperatureTest. Every box writes to OwnerTest when it
''' loses focus and then shows the stored value back.
''' </summary>
Public Class ucTempCont

    Private Const ErrModID As String = "ucTempCont"
    Public WithEvents OwnerTest As TemperatureTest
    Dim EnhGrid As clsGridCopyPaste
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        MyBase.OwnerTestKey = OwnerTestptr.Key
        Try


            ' Under implicit conversion this throws InvalidCastException, caught below, if the
            ' pointer is not a TemperatureTest.
            OwnerTest = OwnerTestptr
            ' StatsToHide must be set before RefreshStatColumns reads it.
            OwnerTestptr.StatsToHide = QST.OptionsParameters.ExportStatsFromOptions()
            InitDefaultTestForm(pnlParams)
            clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)

            With grfdata
                .PeData.SubsetByPoint = False
                ' Points holding this value are treated as empty by the chart.
                .PeData.NullDataValueX = -10000000.0
                .PeData.NullDataValue = -10000000.0
                .PeData.ScaleForXData = 0
                .PeData.ScaleForYData = 0
                .PePlot.PointSize = PointSize.Micro
                .PePlot.Method = SGraphPlottingMethod.PointsPlusLine
            End With

        Catch ex As Exception
            ExceptionHandler(ex, "RunTimeInit", ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' With a panel, moves it into the top split of pnlParamResult, replacing whatever was there.
    ''' Without one, binds the generic parameter grid instead.
    ''' </summary>
    Public Sub InitDefaultTestForm(Optional ByRef paramMenu As Panel = Nothing)
        If paramMenu IsNot Nothing Then
            Dim splitPanel1 As SplitterPanel = Me.pnlParamResult.Panel1
            While (splitPanel1.Controls.Count > 0)
                splitPanel1.Controls.RemoveAt(0)
            End While
            Me.Controls.Remove(paramMenu)
            splitPanel1.Controls.Add(paramMenu)
            ' Dock has to be Fill before pnlMain.Width is read on the next line, or the splitter
            ' is set from the designer width.
            Me.pnlMain.Dock = DockStyle.Fill
            ' Sizes the parameter area to the panel's scroll minimum plus its margins on both
            ' sides. Padding(5) has Size 10×10, so the height is 322 + 2 × 10 = 342.
            Me.pnlParamResult.SplitterDistance = paramMenu.AutoScrollMinSize.Height + (2 * paramMenu.Margin.Size.Height)
            Me.pnlMain.SplitterDistance = Me.pnlMain.Width - (paramMenu.AutoScrollMinSize.Width + (2 * paramMenu.Margin.Size.Width))

            paramMenu.Dock = DockStyle.Fill
            splitPanel1.AutoScroll = True

            With grfdata
                .PeData.X(0, -1) = 0
                .PeData.Y(0, -1) = 0
                .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
            End With
        Else
            grdTestParam.DataSource = OwnerTest.colParameters
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds dt as Key/Value pairs of legacy tests, leaving out IDs in ExcepList. On an error
    ''' the table is left partly filled.
    ''' </summary>
    Public Sub RefreshTestList(ByRef dt As DataTable, ByVal ExcepList As List(Of String))
        Dim x As Short, txtval As String = "", temptestshell As TestShell

        Try

            dt.Rows.Clear()
            dt.Columns.Clear()
            ' These column names must match ColTest's ValueMember and DisplayMember.
            dt.Columns.Add("Key")
            dt.Columns.Add("Value")
            Dim templist As SortedList(Of String, TestShell) = QST.QuasiParameters.TestListLegacy
            For x = 0 To templist.Values.Count - 1
                temptestshell = templist.Values(x)
                ' Shells without a TestPtr are skipped because their results cannot be read.
                If (Not temptestshell.TestPtr Is Nothing) AndAlso _
                    Not ExcepList.Contains(temptestshell.TestID) Then
                    txtval = temptestshell.TestID & "." & temptestshell.UserName
                    dt.Rows.Add(New Object() {temptestshell.Key, txtval})
                End If
            Next
            templist = Nothing
        Catch ex As Exception
            ExceptionHandler(ex, "RefreshTestList ", ErrModID)
        End Try
    End Sub

    Private Sub btnCustom_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Try
            If Not TempHOption Is Nothing Then
                TempHOption.ShowUserMenu()
            End If
        Catch ex As Exception
            ExceptionHandler(ex, "btnCustom:Click", ErrModID)
        End Try

    End Sub

    Private Sub btnPreconditioning_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPreconditioning.Click
        OwnerTest.Preconditioning.ShowForm()
        ' The button image reflects whether any stress item is enabled once ShowForm returns.
        btnPreconditioning.Image = IIf(OwnerTest.Preconditioning.HasEnabledStressItems(), My.Resources.Checked, My.Resources.unChecked)
    End Sub

    Private Sub chkBiasOffAtEnd_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBiasOffAtEnd.CheckedChanged
        OwnerTest.BiasOffAtEnd = chkBiasOffAtEnd.Checked
    End Sub

    Private Sub chkBiasOnDuringSoak_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBiasOnDuringSoak.CheckedChanged
        OwnerTest.BiasOnDuringSoak = chkBiasOnDuringSoak.Checked
    End Sub

    Private Sub chkKeepBiasOn_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkKeepBiasOn.CheckedChanged
        OwnerTest.KeepBiasOn = chkKeepBiasOn.Checked
    End Sub

    Private Sub chkMeasureAtPeak_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMeasureAtPeak.CheckedChanged
        OwnerTest.PulsedMeasureAtPeak = chkMeasureAtPeak.Checked
    End Sub

    Private Sub chkRunAllHeads_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRunAllHeads.CheckedChanged
        OwnerTest.RunAllHeads = chkRunAllHeads.Checked
    End Sub
    Private Sub myActivate()
        Dim dt As DataTable = New DataTable()
        ' The test's own ID is excluded so it cannot be chosen as its own source.
        RefreshTestList(dt, New List(Of String)(New String() {OwnerTest.TestID}))
        ' A blank row lets a FailOn row carry an empty TestKey that still matches an entry.
        dt.Rows.Add(New Object() {"", ""})
        ColTest.ValueMember = "Key"
        ColTest.DisplayMember = "Value"
        ColTest.DataSource = dt

        grfdata.PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
    End Sub
    Private Sub ucTempCont_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If OwnerTest IsNot Nothing Then
            ' Parameters are stored before the reference is cleared. Once OwnerTest is Nothing,
            ' the tab-change handler exits early.
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub
    Private Sub frmTempCont_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Try

            Dim myDT As New DataTable
            myDT.Columns.Clear()
            myDT.Columns.Add("D", GetType(String))
            myDT.Columns.Add("V", GetType(TemperatureTest.FailOnItem.eDeltaDir))
            myDT.Rows.Add("+/-", TemperatureTest.FailOnItem.eDeltaDir.plusminus)
            myDT.Rows.Add("+", TemperatureTest.FailOnItem.eDeltaDir.plus)
            myDT.Rows.Add("-", TemperatureTest.FailOnItem.eDeltaDir.minus)

            Me.ColDeltaDir.DisplayMember = "D"
            Me.ColDeltaDir.ValueMember = "V"
            Me.ColDeltaDir.DataSource = myDT

            ' Parameters are restored before any box is filled, so the boxes show stored values
            ' rather than defaults.
            OwnerTest.RestoreParameters()
            EnhGrid = New clsGridCopyPaste(grdFailOn)

            txtBiasDelay.Text = CStr(OwnerTest.BiasDelay)
            txtAvg.Text = OwnerTest.Average
            txtSoakTime.Text = CStr(OwnerTest.SoakTime)

            ' Setting these raises the CheckedChanged handlers, which write the same values back
            ' into OwnerTest.
            chkKeepBiasOn.Checked = OwnerTest.KeepBiasOn
            chkBiasOnDuringSoak.Checked = OwnerTest.BiasOnDuringSoak
            chkBiasOffAtEnd.Checked = OwnerTest.BiasOffAtEnd
            chkRunAllHeads.Checked = OwnerTest.RunAllHeads
            ' TestMode is the tab index: 0 sweep, 1 pulsed, 2 constant, 3 ramping. Because the
            ' value comes from TestMode, the changed handler finds them equal and skips
            ' PlotInitialize.
            vaTabParameters.SelectedIndex = OwnerTest.TestMode

            ' The control arrays use the same index as the tabs. The Leave handlers look up the
            ' sender in them, so these must be built before any box can lose focus.
            txtFrom = New TextBox() {_txtFrom_0, _txtFrom_1, _txtFrom_2, _txtFrom_3}
            txtTo = New TextBox() {_txtTo_0, _txtTo_1, _txtTo_2, _txtTo_3}
            ' The Constant tab has no increment box, so slot 2 is Nothing. The sample-time arrays
            ' leave slots 0 and 3 empty for the same reason.
            txtInc = New TextBox() {_txtInc_0, _txtInc_1, Nothing, _txtInc_3}
            txtSampTimeA = New TextBox() {Nothing, txtPulsedSampTimeA, txtConstSampTimeA, Nothing}
            txtSampTimeB = New TextBox() {Nothing, txtPulsedSampTimeB, txtConstSampTimeB, Nothing}
            txtFrom(0).Text = CStr(OwnerTest.SweepSweepFrom)
            txtTo(0).Text = CStr(OwnerTest.SweepSweepTo)
            txtInc(0).Text = CStr(OwnerTest.SweepSweepInc)

            txtFrom(1).Text = CStr(OwnerTest.PulsedSweepFrom)
            txtTo(1).Text = CStr(OwnerTest.PulsedSweepTo)
            txtInc(1).Text = CStr(OwnerTest.PulsedSweepInc)
            txtSampTimeA(1).Text = CStr(OwnerTest.PulsedSampleInterval)
            txtSampTimeB(1).Text = CStr(OwnerTest.PulsedBaseDuration)
            chkMeasureAtPeak.Checked = OwnerTest.PulsedMeasureAtPeak

            txtFrom(2).Text = CStr(OwnerTest.ConstantSweepFrom)
            txtTo(2).Text = CStr(OwnerTest.ConstantSweepTo)
            txtConstTotalTestTimeA.Text = CStr(OwnerTest.ConstantTotalTestTimeA)
            txtConstTotTimeB.Text = CStr(OwnerTest.ConstantTotalTestTimeB)
            txtSampTimeA(2).Text = CStr(OwnerTest.ConstantSampleIntervalA)
            txtSampTimeB(2).Text = CStr(OwnerTest.ConstantSampleIntervalB)

            txtFrom(3).Text = CStr(OwnerTest.RampingSweepFrom)
            txtTo(3).Text = CStr(OwnerTest.RampingSweepTo)
            txtInc(3).Text = CStr(OwnerTest.RampingSweepInc)
            txtBias.Text = CStr(OwnerTest.RampingBiasFrom)
            txtBiasTo.Text = CStr(OwnerTest.RampingBiasTo)
            txtBiasInc.Text = CStr(OwnerTest.RampingBiasInc)

            Me.FailOnParamEnumBindingSource.DataSource = OwnerTest.FailOnParams
            OwnerTest.QuasiTestsUpdated("", "")
            chkMeasureAtPeak.Checked = OwnerTest.PulsedMeasureAtPeak

            btnPreconditioning.Image = IIf(OwnerTest.Preconditioning.HasEnabledStressItems, My.Resources.Checked, My.Resources.unChecked)
            ' Stat choices come straight from the ResultStats enum values.
            Me.colStat.DataSource = [Enum].GetValues(GetType(Result.ResultStats))


            ' Activate is pointed at myActivate so the test list and title are refreshed whenever
            ' the control is activated again.
            Activate = AddressOf myActivate
            myActivate()

        Catch ex As Exception
            ExceptionHandler(ex, "Load", ErrModID)
        End Try

    End Sub

    Private Sub txtAvg_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAvg.Leave

        ' Empty, non-numeric or out-of-range text (Short holds -32768 to 32767) fails TryParse.
        ' The box is then rewritten from the stored value, so it shows what OwnerTest accepted.
        Dim v As Short
        If Short.TryParse(txtAvg.Text, v) Then OwnerTest.Average = v
        txtAvg.Text = CStr(OwnerTest.Average)


    End Sub

    Private Sub txtBias_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBias.Leave
        ' Empty or non-numeric text fails Single.TryParse, and then OwnerTest is left unchanged.
        Dim v As Single
        If Single.TryParse(txtBias.Text, v) Then OwnerTest.RampingBiasFrom = v
        txtBias.Text = OwnerTest.RampingBiasFrom.ToString()

    End Sub

    Private Sub txtBiasDelay_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBiasDelay.Leave
        Dim v As Single
        If Single.TryParse(txtBiasDelay.Text, v) Then OwnerTest.BiasDelay = v
        txtBiasDelay.Text = CStr(OwnerTest.BiasDelay)
    End Sub

    Private Sub txtBiasInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBiasInc.Leave
        Dim v As Single
        If Single.TryParse(txtBiasInc.Text, v) Then OwnerTest.RampingBiasInc = v
        txtBiasInc.Text = CStr(OwnerTest.RampingBiasInc)

    End Sub

    Private Sub txtBiasTo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBiasTo.Leave
        Dim v As Single
        If Single.TryParse(txtBiasTo.Text, v) Then OwnerTest.RampingBiasTo = v
        txtBiasTo.Text = CStr(OwnerTest.RampingBiasTo)
    End Sub
    Private txtFrom, txtTo As TextBox(), txtInc As TextBox(), txtSampTimeA, txtSampTimeB As TextBox()

    Private Sub txtFrom_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _txtFrom_0.Leave, _txtFrom_1.Leave, _txtFrom_2.Leave, _txtFrom_3.Leave
        ' IndexOf returns -1 for a box not in the array, and then no case runs.
        Dim idx As Integer = Array.IndexOf(txtFrom, DirectCast(eventSender, TextBox))
        Select Case idx
            Case 0
                Dim v As Single
                If Single.TryParse(txtFrom(idx).Text, v) Then OwnerTest.SweepSweepFrom = v
                txtFrom(idx).Text = CStr(OwnerTest.SweepSweepFrom)
            Case 1 
                Dim v As Single
                If Single.TryParse(txtFrom(idx).Text, v) Then OwnerTest.PulsedSweepFrom = v
                txtFrom(idx).Text = CStr(OwnerTest.PulsedSweepFrom)
            Case 2 
                Dim v As Single
                If Single.TryParse(txtFrom(idx).Text, v) Then OwnerTest.ConstantSweepFrom = v
                txtFrom(idx).Text = CStr(OwnerTest.ConstantSweepFrom)
            Case 3 
                Dim v As Single
                If Single.TryParse(txtFrom(idx).Text, v) Then OwnerTest.RampingSweepFrom = v
                txtFrom(idx).Text = CStr(OwnerTest.RampingSweepFrom)

        End Select

    End Sub

    Private Sub txtInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _txtInc_0.Leave, _txtInc_1.Leave, _txtInc_3.Leave
        ' Slot 2 is Nothing, so Case 2 is never reached from a sender.
        Dim idx As Integer = Array.IndexOf(txtInc, eventSender)
        Select Case idx
            Case 0
                Dim v As Single
                If Single.TryParse(txtInc(idx).Text, v) Then OwnerTest.SweepSweepInc = v
                txtInc(idx).Text = CStr(OwnerTest.SweepSweepInc)
            Case 1 
                Dim v As Single
                If Single.TryParse(txtInc(idx).Text, v) Then OwnerTest.PulsedSweepInc = v
                txtInc(idx).Text = CStr(OwnerTest.PulsedSweepInc)
            Case 2

            Case 3 
                Dim v As Single
                If Single.TryParse(txtInc(idx).Text, v) Then OwnerTest.RampingSweepInc = v
                txtInc(idx).Text = CStr(OwnerTest.RampingSweepInc)
        End Select


    End Sub

    Private Sub txtSampTime_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPulsedSampTimeA.Leave, txtConstSampTimeA.Leave
        Dim idx As Integer = Array.IndexOf(Me.txtSampTimeA, eventSender)
        Select Case idx
            Case 1 
                Dim v As Single
                If Single.TryParse(txtSampTimeA(idx).Text, v) Then OwnerTest.PulsedSampleInterval = v
                txtSampTimeA(idx).Text = CStr(OwnerTest.PulsedSampleInterval)
            Case 2 
                Dim v As Single
                If Single.TryParse(txtSampTimeA(idx).Text, v) Then OwnerTest.ConstantSampleIntervalA = v
                txtSampTimeA(idx).Text = CStr(OwnerTest.ConstantSampleIntervalA)
        End Select


    End Sub

    Private Sub txtSampTimeB_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPulsedSampTimeB.Leave, txtConstSampTimeB.Leave
        Dim idx As Integer = Array.IndexOf(txtSampTimeB, eventSender)
        Select Case idx
            Case 1
                Dim v As Single
                If Single.TryParse(txtSampTimeB(idx).Text, v) Then OwnerTest.PulsedBaseDuration = v
                txtSampTimeB(idx).Text = CStr(OwnerTest.PulsedBaseDuration)
            Case 2 
                Dim v As Single
                If Single.TryParse(txtSampTimeB(idx).Text, v) Then OwnerTest.ConstantSampleIntervalB = v
                txtSampTimeB(idx).Text = CStr(OwnerTest.ConstantSampleIntervalB)
        End Select

    End Sub

    Private Sub txtSoakTime_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSoakTime.Leave
        Dim v As Single
        If Single.TryParse(txtSoakTime.Text, v) Then OwnerTest.SoakTime = v
        txtSoakTime.Text = CStr(OwnerTest.SoakTime)
    End Sub

    Private Sub txtTo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _txtTo_0.Leave, _txtTo_1.Leave, _txtTo_2.Leave, _txtTo_3.Leave
        Dim idx As Integer = Array.IndexOf(txtTo, eventSender)
        Select Case idx
            Case 0
                Dim v As Single
                If Single.TryParse(txtTo(idx).Text, v) Then OwnerTest.SweepSweepTo = v
                txtTo(idx).Text = CStr(OwnerTest.SweepSweepTo)
            Case 1
                Dim v As Single
                If Single.TryParse(txtTo(idx).Text, v) Then OwnerTest.PulsedSweepTo = v
                txtTo(idx).Text = CStr(OwnerTest.PulsedSweepTo)
            Case 2
                Dim v As Single
                If Single.TryParse(txtTo(idx).Text, v) Then OwnerTest.ConstantSweepTo = v
                txtTo(idx).Text = CStr(OwnerTest.ConstantSweepTo)
            Case 3
                Dim v As Single
                If Single.TryParse(txtTo(idx).Text, v) Then OwnerTest.RampingSweepTo = v
                txtTo(idx).Text = CStr(OwnerTest.RampingSweepTo)
        End Select

    End Sub



    Private Sub txtTotTime_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtConstTotalTestTimeA.Leave
        Dim v As Single
        If Single.TryParse(txtConstTotalTestTimeA.Text, v) Then OwnerTest.ConstantTotalTestTimeA = v
        txtConstTotalTestTimeA.Text = CStr(OwnerTest.ConstantTotalTestTimeA)
    End Sub

    Private Sub txtTotTimeB_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtConstTotTimeB.Leave
        Dim v As Single
        If Single.TryParse(txtConstTotTimeB.Text, v) Then OwnerTest.ConstantTotalTestTimeB = v
        txtConstTotTimeB.Text = CStr(OwnerTest.ConstantTotalTestTimeB)

    End Sub
    Public Sub FillResultItems(ByVal TKey As String, ByRef sc As ArrayList)
        Dim x As Short, ts As TestShell = Nothing
        QST.QuasiParameters.TestListLegacy.TryGetValue(TKey, ts)
        ' The list is emptied first, so an unknown key leaves it empty.
        sc.Clear()
        If ts Is Nothing Then Exit Sub
        Dim tpnet As clsQSTTestNET = CType(ts.TestPtr, clsQSTTestNET)

        ' Time, Temp and Bias are registered on the chosen test if missing, so they can always be
        ' picked as a FailOn result.
        If Not tpnet.colResultNames.Exists(Function(a As ResultName) a.ResultID = OwnerTest.myNV.Time) Then ts.RegisterResult(OwnerTest.myNV.Time, True)
        If Not tpnet.colResultNames.Exists(Function(a As ResultName) a.ResultID = OwnerTest.myNV.Temp) Then ts.RegisterResult(OwnerTest.myNV.Temp, True)
        If Not tpnet.colResultNames.Exists(Function(a As ResultName) a.ResultID = OwnerTest.myNV.Bias) Then ts.RegisterResult(OwnerTest.myNV.Bias, True)

        Try
            If Not tpnet Is Nothing Then
                For x = 0 To tpnet.colResultNames.Count - 1
                    sc.Add(tpnet.colResultNames.Item(x).ResultID)

                Next
            End If
            ' Sorted so suggestions appear in alphabetical order.
            sc.Sort()

        Catch ex As Exception
            ExceptionHandler(ex, "FillResultItems", ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Handling this event stops the grid's default error dialog, for example when a stored TestKey
    ''' is not in ColTest's list.
    ''' </summary>
    Private Sub grdFailOn_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdFailOn.DataError
        e.Cancel = True

    End Sub

    Private Sub grdFailOn_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdFailOn.EditingControlShowing
        ' Only the suggest-column editor gets a result list; the combo editors keep their own data
        ' sources.
        If Not TypeOf e.Control Is dgvEditControl Then
            Exit Sub
        End If
        Dim eb As dgvEditControl = e.Control
        eb.Items.Clear()
        Dim ar As New ArrayList()
        ' Assumes the grid row index equals the position in FailOnParams.
        FillResultItems(OwnerTest.FailOnParams.Item(Me.grdFailOn.CurrentRow.Index).TestKey, ar)
        eb.Items.AddRange(ar.ToArray())
    End Sub

    Private Sub vaTabParameters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vaTabParameters.SelectedIndexChanged
        If OwnerTest Is Nothing Then Exit Sub
        ' The plot is rebuilt only when the mode actually changes.
        If OwnerTest.TestMode <> CType(Me.vaTabParameters.SelectedIndex, TemperatureTest.etestModes) Then
            OwnerTest.TestMode = CType(Me.vaTabParameters.SelectedIndex, TemperatureTest.etestModes)
            PlotInitialize(1)
        End If
    End Sub

    ''' <summary>
    ''' Builds one Y axis per plotted FailOn row and one subset per head on each axis.
    ''' </summary>
    Private Sub PlotInitialize(ByVal NumResultsToDisplay As Short)
        Dim x As Short, y As Short, cnt As Short, yaxiscount As Short, leggendcount As Short
        ' If no row has ePlot set, this is 0. Subsets then become 0 and the axis loop skips every
        ' row, so the division by numResLine is never reached.
        Dim res As TemperatureTest.FailOnItem, numResLine As Integer = (From p As TemperatureTest.FailOnItem In OwnerTest.FailOnParams Where p.ePlot).Count()
        With Me.grfdata
            Select Case OwnerTest.TestMode
                Case TemperatureTest.etestModes.Constant
                    .PeString.XAxisLabel = "Time (Hrs)"
                    .PeString.MainTitle = "Constant Temperature Curve"
                    .PeGrid.Configure.ManualMinX = 0
                    ' The X span covers both test times plus one sample interval of each. For
                    ' example, 100 + 50 + 1 + 2 = 153 hours.
                    .PeGrid.Configure.ManualMaxX = OwnerTest.ConstantTotalTestTimeA + OwnerTest.ConstantTotalTestTimeB + OwnerTest.ConstantSampleIntervalA + OwnerTest.ConstantSampleIntervalB

                Case TemperatureTest.etestModes.Pulsed
                    .PeString.MainTitle = "Pulsed Temperature Profile Curve"
                    If Not OwnerTest.PulsedMeasureAtPeak Then
                        .PeString.XAxisLabel = "Temperature (C)"
                    Else
                        .PeString.XAxisLabel = "Sample #"
                    End If
                Case TemperatureTest.etestModes.Ramping
                    .PeString.XAxisLabel = "Temperature (C)"
                    .PeString.MainTitle = "Temperature Profile Curve"
                Case TemperatureTest.etestModes.TempSweep
                    .PeString.XAxisLabel = "Temperature (C)"
                    .PeString.MainTitle = "Temperature Profile Curve"
            End Select
            .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None
            .PeData.Subsets = numResLine * OwnerTest.NumResultsToDisplay
            .PeData.Points = 1

            .PeString.SubTitle = ""

            .PeGrid.Option.MultiAxesSeparators = MultiAxesSeparators.Thick
            Dim color As Drawing.Color, p2 As Integer
            cnt = 0
            yaxiscount = 0
            leggendcount = 0
            .PeLegend.SubsetsToLegend.Item(0) = -1
            .PeLegend.Show = True
            .PeLegend.AnnotationType(-1) = AnnotationType.None
            For x = 0 To OwnerTest.FailOnParams.Count - 1
                res = OwnerTest.FailOnParams.Item(x)
                If Not res.ePlot Then Continue For
                .PeGrid.WorkingAxis = yaxiscount
                ' Each axis claims as many subsets as this argument, while the subset total and
                ' the inner loop use OwnerTest.NumResultsToDisplay. The two values have to match
                ' or axes and subsets fall out of step.
                .PeGrid.MultiAxesSubsets(yaxiscount) = NumResultsToDisplay
                .PeGrid.MultiAxesProportions(yaxiscount) = 1.0F / numResLine
                .PeString.YAxisLabel = res.eResult & Quasi97.ResultNet.GetStatColumnNameByIDX(res.eStat)
                ' Subsets are laid out as axis × heads + head. With 2 plotted rows and 3 heads,
                ' subsets run 0..5, and row 2, head 1 is subset 4. AddSubset computes the same
                ' index.
                For y = 0 To OwnerTest.NumResultsToDisplay - 1
                    OwnerTest.GetSeriesColor(1 + y, 0, color, p2)
                    .PeColor.SubsetColors.Item(cnt) = color
                    .PePlot.SubsetLineTypes.Item(cnt) = CType(p2, LineType)
                    .PeString.SubsetLabels.Item(cnt) = QST.OptionsParameters.hdSelect.Value(OwnerTest.ListOfHeads(y).HdNum, Options.HDSelEnum.HDLabelNew).ToString() & res.eResult

                    ' Head legend entries are taken from row 0 only, one per head. If row 0 has
                    ' ePlot off, none are added.
                    If x = 0 Then
                        .PeLegend.AnnotationType(leggendcount) = AnnotationType.TextColor
                        .PeLegend.AnnotationText(leggendcount) = QST.OptionsParameters.hdSelect.Value(OwnerTest.ListOfHeads(y).HdNum, Options.HDSelEnum.HDLabelNew).ToString()
                        .PeLegend.AnnotationColor(leggendcount) = .PeColor.SubsetColors.Item(cnt)
                        leggendcount += 1
                    End If
                    cnt += 1
                Next
                yaxiscount += 1
            Next
            .PeGrid.WorkingAxis = 0
            .PeAnnotation.Show = True

            .PeFunction.ReinitializeResetImage()
            .Invalidate()
        End With
    End Sub

    Private Sub OwnerTest_StartingTest(ByVal numResToDisp As Short) Handles OwnerTest.StartingTest
        PlotInitialize(numResToDisp)
    End Sub

    ''' <summary>
    ''' Copies one data point of a result into its chart subset. The first point of a subset also
    ''' sets its style.
    ''' </summary>
    Public Overrides Sub AddSubset(ByVal ColResultsCount As Integer, ByVal colIDX As Integer, Optional ByVal DataPointNum As Integer = -1, Optional ByVal subsnum As Short = -1)
        Try

            Dim z As Integer, changeIDX As Integer


            ' Results are counted back from the newest entry. For example, with 5 results and
            ' ColResultsCount 2, changeIDX is 3. A ColResultsCount of 0 or above the count gives
            ' an index outside the list, and the two checks below leave without drawing.
            changeIDX = OwnerTest.colResults.Count - ColResultsCount
            If changeIDX < 0 Then Exit Sub
            If changeIDX >= OwnerTest.colResults.Count Then Exit Sub
            With grfdata

                Dim tmpResult As ResultNet = OwnerTest.colResults(changeIDX)
                ' Column 0 of the result table holds X, so result column 1 maps to subset group 0.
                If subsnum < 0 Then subsnum = colIDX - 1
                Dim ndvx As Single = .PeData.NullDataValueX
                Dim ndvy As Single = .PeData.NullDataValue
                Dim numHead As Integer = .PeData.Subsets \ OwnerTest.NumResultsToDisplay
                If (ColResultsCount > OwnerTest.NumResultsToDisplay) Then Exit Sub

                ' Uses the same subset layout as PlotInitialize, with ColResultsCount as the
                ' 1-based head position. For example, ColResultsCount 2, subsnum 1 and 3 heads
                ' give subset 4.
                z = ColResultsCount - 1 + subsnum * OwnerTest.NumResultsToDisplay
                ' Grows the point count so DataPointNum fits.
                If DataPointNum >= .PeData.Points Then
                    .PeData.Points = DataPointNum + 1
                End If
                .PeData.X(z, DataPointNum) = tmpResult.Data.Rows(DataPointNum).Item(0)
                .PeData.Y(z, DataPointNum) = tmpResult.Data.Rows(DataPointNum).Item(colIDX)

                ' Line type, color and plot method are set once per subset, on its first point.
                If DataPointNum = 0 Then

                    Dim color As Drawing.Color, dashed As Integer
                    OwnerTest.GetSeriesColor(OwnerTest.colResults.Count - changeIDX, colIDX, color, dashed)

                    .PePlot.SubsetLineTypes.Item(z) = CType(dashed, LineType)
                    .PePlot.SubsetColors.Item(z) = color

                    .PeData.RandomSubsetsToGraph.Item(z) = z
                    If Not GetPlottingMethod Is Nothing Then
                        .PePlot.Option.SortPlotMethods = False
                        .PePlot.Methods(z) = GetPlottingMethod.Invoke(OwnerTest.colResults.Count - changeIDX, colIDX)
                    Else
                        .PePlot.Methods.Item(z) = GraphObj.ePlottingMethod.Bargraph
                    End If
                End If
                Dim iResetImage As Boolean = True
                If (iResetImage) Then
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
            ExceptionHandler(ex, "AddSubset", ErrModID)
        End Try
    End Sub

End Class
