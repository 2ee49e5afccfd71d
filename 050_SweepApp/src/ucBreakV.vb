' A WinForms control edits the parameters of a breakdown-voltage test and plots its results on a
' ProEssentials chart. RunTimeInit binds the control to its test object and sets chart defaults,
' and Load then copies the restored parameters into the text boxes, binds the fail-on grid and
' picks the sweep or cycle tab; Load does nothing unless OwnerTest has already been set, as
' RunTimeInit does. Each text box Leave handler parses the box into the test and writes the stored
' value back. ResetSubsets builds one chart axis per plotted fail-on item, and disposal saves the
' parameters.
Imports Quasi97
Imports Quasi97.Result
Imports SweepApp.modMain

Partial Public Class ucBreakV
    Inherits Quasi97.ucGenericTestForm

    ''' <summary>
    ''' Prefix passed with the method name to ExceptionHandler, so logged errors show which control
    ''' and method failed.
    ''' </summary>
    Private Const ErrModID$ = "ucBreakV: "

    ''' <summary>
    ''' Typed reference to the test given to RunTimeInit; every handler reads and writes parameters
    ''' through it, and the Disposed handler sets it to Nothing after saving.
    ''' </summary>
    Public WithEvents OwnerTest As BreakDownVoltageTest

    ''' <summary>
    ''' Created in Load over grdFailOn; its context menu also receives the "Go To" item.
    ''' </summary>
    Private EnhGrid As clsGridCopyPaste
    Private Internalupdate As Boolean = False

    ''' <summary>
    ''' Makes two passes over FailOnParams: the first counts items with Plot set to size the
    ''' subsets, the second gives each plotted item its own Y axis in list order. Example: Plot
    ''' flags True, False, True give Subsets = 2, item 0 on axis 0 and item 2 on axis 1, each
    ''' labelled with its Result. With nothing plotted, Subsets becomes 0.
    ''' </summary>
    Public Sub ResetSubsets()
        Try
            Dim tmpsubset = 0
            For i = 0 To OwnerTest.FailOnParams.Count - 1
                If OwnerTest.FailOnParams(i).Plot Then tmpsubset += 1
            Next
            With grfdata
                .PeData.Subsets = tmpsubset
                tmpsubset = 0
                For i = 0 To OwnerTest.FailOnParams.Count - 1
                    If OwnerTest.FailOnParams(i).Plot Then
                        ' One subset per axis; WorkingAxis is set before YAxisLabel because the
                        ' label applies to the current working axis.
                        .PeGrid.MultiAxesSubsets(tmpsubset) = 1
                        .PeGrid.WorkingAxis = tmpsubset
                        .PeString.YAxisLabel = OwnerTest.FailOnParams(i).Result
                        tmpsubset += 1
                    End If
                Next
                ' Back to axis 0 so later axis settings do not land on the last plotted axis.
                .PeGrid.WorkingAxis = 0
                ' Rebuilds the chart image so the new subset layout is applied, then repaints.
                .PeFunction.ReinitializeResetImage()
                .Invalidate()
            End With
        Catch ex As Exception
            ExceptionHandler("resetSubsets", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Empties the subset cross-reference, rebuilds the axes and collapses the data to a single
    ''' point at (0, 0). The repaint and info/result refresh happen only when doRefreshMenu is True.
    ''' </summary>
    Protected Overrides Sub OnResultsCleared(ByVal doRefreshMenu As Boolean)
        SubsetRsltCrossRef.Clear()
        Me.NumberOfPointsChanged = False
        Call ResetSubsets()
        With grfdata
            .PeData.Points = 1
            .PeData.X(0, -1) = 0
            .PeData.Y(0, -1) = 0
            .PeFunction.ReinitializeResetImage()
            If doRefreshMenu Then
                .Invalidate()
                Me.grfDataRefreshed = False
                Me.DisplayInfo()
                Me.DisplayResults()
            End If
        End With
    End Sub

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)

        ' The base initialisation runs first, before the key and the typed test are taken from the
        ' same object.
        MyBase.RunTimeInit(OwnerTestptr)

        Me.OwnerTestKey = OwnerTestptr.Key
        ' CType throws InvalidCastException if the test passed in is not a BreakDownVoltageTest.
        Me.OwnerTest = CType(OwnerTestptr, BreakDownVoltageTest)
        With OwnerTestptr
            ' StatsToHide must be set here because RefreshStatColumns at the end of this method
            ' reads it.
            .StatsToHide = qst.OptionsParameters.ExportStatsFromOptions()
        End With
        Call InitDefaultTestForm(Me, Me.OwnerTest, Me.pnlParams)

        ' set defaults
        With grfdata
            .PeLegend.SubsetsToLegend(0) = -1
            .PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.PointsPlusLine
            .PePlot.PointSize = Gigasoft.ProEssentials.Enums.PointSize.Micro
            .PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
            .PeLegend.Location = Gigasoft.ProEssentials.Enums.LegendLocation.Top
            .PeAnnotation.Show = True
            .PeAnnotation.Graph.Show = True
            .PeUserInterface.Cursor.PromptTracking = True
            .PeUserInterface.Cursor.PromptStyle = Gigasoft.ProEssentials.Enums.CursorPromptStyle.XYValues
            .PeGrid.Configure.AutoMinMaxPadding = 5
            .PeConfigure.PrepareImages = True
            .PeData.SubsetByPoint = True
            ' Any X or Y equal to 10000000 is treated by the chart as missing data and not drawn.
            .PeData.NullDataValueX = 10000000.0
            .PeData.NullDataValue = 10000000.0
            .PePlot.Option.CurveGranularity = Gigasoft.ProEssentials.Enums.CurveGranularity.Medium
            .PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None
            ' Same TestID.UserName text that myactivate puts in the control's caption.
            .PeString.MainTitle = Me.OwnerTest.TestID & "." & Me.OwnerTest.UserName
            .PeLegend.SubsetsToLegend(0) = -1

            .PeFunction.ReinitializeResetImage()
            .Invalidate()
        End With
        clsQSTTestNET.RefreshStatColumns(Me.grdStats, OwnerTest.StatsToHide)

    End Sub

    ''' <summary>
    ''' The icon is recomputed after ShowForm returns, so it shows checked whenever any stress item
    ''' is enabled.
    ''' </summary>
    Private Sub btnStress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        btnStress.Image = CType(IIf(OwnerTest.Stress.HasEnabledStressItems, My.Resources.Resources.checked, My.Resources.Resources.unchecked), System.Drawing.Image)
    End Sub

    ''' <summary>
    ''' Stored as the Activate delegate in Load, so it runs again each time the control is activated
    ''' and refreshes the caption, preamp ID and test list.
    ''' </summary>
    Private Sub myactivate()
        Try
            ' The device-type combo can be edited only when the tester configuration is
            ' config2xBarG3.
            Me.cmbDeviceType.Enabled = ((qst.SystemParameters.TesterConfig = config2xBarG3))
            Me.Text = OwnerTest.TestID & "." & OwnerTest.UserName
            Call SetOptDisplay(OwnerTest.curTest)

            Me.lblStressPreamp.Text = qst.CurPreampParameters.iD
            Dim dt As New DataTable
            RefreshTestList(dt, New List(Of String)(New String() {OwnerTest.TestID}))
            ' The empty key/value row gives the colTest combo column an entry for an empty value.
            dt.Rows.Add("", "")
            colTest.ValueMember = "Key"
            colTest.DisplayMember = "Value"
            colTest.DataSource = dt

            RefreshBiasunitlabel()
        Catch ex As Exception
            ExceptionHandler("myActivate", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the parameters once, then drops the reference; the Nothing check keeps a second
    ''' Disposed call from saving again.
    ''' </summary>
    Private Sub ucBreakV_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        If Not (Me.OwnerTest Is Nothing) Then
            OwnerTest.StoreParameters()
            OwnerTest = Nothing
        End If
    End Sub

    Private Sub frmBreakV_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        If Me.OwnerTest Is Nothing Then Exit Sub

        Try
            ' The device list is rebuilt before SupportedDevStr fills the combo further down.
            BreakDownVoltageTest.clsDevice.RebuildDevs()
            Me.lblStressPreamp.Text = qst.CurPreampParameters.iD
            ' Restored before any box is filled, so the boxes show the stored values rather than
            ' the defaults.
            OwnerTest.RestoreParameters()
            Me.txtTestBias.Text = CStr(OwnerTest.TestBias)
            Me.txtStressTime.Text = CStr(OwnerTest.StressTime)
            Me.txtMFRAmp.Text = CStr(OwnerTest.MFRAmp)
            Me.txtMFRRes.Text = CStr(OwnerTest.MFRRes)
            Me.txtFrom.Text = CStr(OwnerTest.SweepFrom)
            Me.txtTo.Text = CStr(OwnerTest.SweepTo)
            Me.txtInc.Text = CStr(OwnerTest.SweepInc)
            Me.txtCycles.Text = CStr(OwnerTest.StressCycles)
            Me.txtStressBias.Text = CStr(OwnerTest.StressBias)
            Me.txtSweepCycles.Text = CStr(OwnerTest.SweepCycles)
            Me.cmbDeviceType.Items.Clear()
            For ii As Integer = 0 To BreakDownVoltageTest.clsDevice.SupportedDevStr.Length - 1
                Me.cmbDeviceType.Items.Add(BreakDownVoltageTest.clsDevice.SupportedDevStr(ii))
            Next
            ' Set after the items are added so the text can match an entry; this raises the device
            ' handler, which writes the same value back and updates the bias label.
            Me.cmbDeviceType.Text = OwnerTest.DeviceType
            ' Raises cmbStressMode_SelectedIndexChanged, which writes the same mode back into the
            ' test.
            Me.cmbStressMode.SelectedIndex = OwnerTest.StressMode

            ' Reads the boxes filled above, so it must run after them.
            Call UpdateBiasFields()

            CreateEnumDSource(GetType(Result.ResultStats), Me.colStat)
            CreateEnumDSource(GetType(FailOnItem.eDeltaDir), Me.colDeltaDir)

            EnhGrid = New clsGridCopyPaste(grdFailOn)
            Dim mnu = CType(EnhGrid.CM.Items.Add("Go To", My.Resources.Resources.Link), ToolStripMenuItem)
            AddHandler mnu.Click, AddressOf gotomenu_Click

            Me.FailOnItemBindingSource.DataSource = OwnerTest.FailOnParams
            grdFailOn.AutoGenerateColumns = False

            DoubleBufferedDGV(Me.grdFailOn, True)
            Me.btnStress.Image = CType(IIf(OwnerTest.Stress.HasEnabledStressItems, My.Resources.Resources.checked, My.Resources.Resources.unchecked), System.Drawing.Image)
            ' curTest 0 means the voltage sweep tab and 1 the stress-cycle tab; a change of tab
            ' index also runs tbTestMode_SelectedIndexChanged, which sets the same values.
            If OwnerTest.curTest = 0 Then
                Me.tbTestMode.SelectedIndex = 0
                Me.grfdata.PeString.XAxisLabel = "Stress Voltage (mV)"
            Else
                Me.tbTestMode.SelectedIndex = 1
                Me.grfdata.PeString.XAxisLabel = "Stress Cycle #"
            End If
            Call SetOptDisplay(OwnerTest.curTest)
            OwnerTest.QuasiTestsUpdated("", "")

            ' Registered before the first call so later activations reuse the same refresh.
            Me.Activate = New System.Windows.Forms.MethodInvoker(AddressOf Me.myactivate)

            Call Me.myactivate()
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Makes the test named by the selected row's TestKey the main module's current test; a key
    ''' missing from TestListLegacy is ignored.
    ''' </summary>
    Private Sub gotomenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Me.grdFailOn.CurrentRow Is Nothing Then Exit Sub
            Dim selKey = DirectCast(Me.grdFailOn.CurrentRow.DataBoundItem, FailOnItem).TestKey

            If qst.QuasiParameters.TestListLegacy.ContainsKey(selKey) Then
                qst.GetMainModNew.CurTestNet = qst.QuasiParameters.TestListLegacy.Item(selKey).TestPtr
            End If
        Catch ex As Exception
            ExceptionHandler("gotoMenu", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Index 0 enables the sweep range fields (from, to, increment) and disables stress cycles and
    ''' stress bias; any other index reverses this.
    ''' </summary>
    Private Sub SetOptDisplay(ByRef index As Short)
        Dim bTest As Boolean = (index = 0)
        Me.txtCycles.Enabled = Not bTest
        Me.Label8.Enabled = Not bTest
        Me.txtStressBias.Enabled = Not bTest
        Me.Label9.Enabled = Not bTest
        Me.txtFrom.Enabled = bTest
        Me.Label6.Enabled = bTest
        Me.txtTo.Enabled = bTest
        Me.Label7.Enabled = bTest
        Me.txtInc.Enabled = bTest
        Me.Label2.Enabled = bTest
    End Sub

    ''' <summary>
    ''' Val reads only the leading number ("12abc" gives 12, "abc" gives 0). CShort rounds halves to
    ''' even (2.5 gives 2) and throws OverflowException outside -32768 to 32767, which is not caught
    ''' here.
    ''' </summary>
    Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.Leave
        OwnerTest.StressCycles = CShort(Val(txtCycles.Text))
        ' Writing the stored value back makes the box show what the test holds, e.g. "007" becomes
        ' "7".
        txtCycles.Text = CStr(OwnerTest.StressCycles)
    End Sub
    Private Sub txtFrom_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFrom.Leave
        OwnerTest.SweepFrom = Val(txtFrom.Text)
        txtFrom.Text = CStr(OwnerTest.SweepFrom)
    End Sub
    Private Sub txtInc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtInc.Leave
        OwnerTest.SweepInc = Val(txtInc.Text)
        txtInc.Text = CStr(OwnerTest.SweepInc)
    End Sub
    Private Sub txtMFRAmp_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMFRAmp.Leave
        OwnerTest.MFRAmp = Val(txtMFRAmp.Text)
        txtMFRAmp.Text = CStr(OwnerTest.MFRAmp)
    End Sub
    Private Sub txtMFRRes_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMFRRes.Leave
        OwnerTest.MFRRes = Val(txtMFRRes.Text)
        txtMFRRes.Text = CStr(OwnerTest.MFRRes)
    End Sub
    Private Sub txtStressBias_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStressBias.Leave
        OwnerTest.StressBias = Val(txtStressBias.Text)
        txtStressBias.Text = CStr(OwnerTest.StressBias)
    End Sub
    Private Sub txtStressTime_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStressTime.Leave
        OwnerTest.StressTime = Val(txtStressTime.Text)
        txtStressTime.Text = CStr(OwnerTest.StressTime)
    End Sub
    Private Sub txtTestBias_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTestBias.Leave
        OwnerTest.TestBias = Val(txtTestBias.Text)
        txtTestBias.Text = CStr(OwnerTest.TestBias)
    End Sub
    Private Sub txtTo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTo.Leave
        OwnerTest.SweepTo = Val(txtTo.Text)
        txtTo.Text = CStr(OwnerTest.SweepTo)
    End Sub

    ''' <summary>
    ''' On the HSA configuration the three labels show the preamp read bias max, min and resolution;
    ''' otherwise they show "-". Then it re-parses the sweep and stress-bias boxes into the test, as
    ''' their Leave handlers do.
    ''' </summary>
    Private Sub UpdateBiasFields()
        If qst.SystemParameters.TesterConfig = CONFIGHSA Then
            Me._lblStressPreampBias_0.Text = CStr(qst.CurPreampParameters.ReadBiasMax)
            Me._lblStressPreampBias_1.Text = CStr(qst.CurPreampParameters.ReadBiasMin)
            Me._lblStressPreampBias_2.Text = CStr(qst.CurPreampParameters.ReadBiasRes)
        Else
            Me._lblStressPreampBias_0.Text = "-"
            Me._lblStressPreampBias_1.Text = "-"
            Me._lblStressPreampBias_2.Text = "-"
        End If

        OwnerTest.SweepTo = Val(txtTo.Text)
        txtTo.Text = CStr(OwnerTest.SweepTo)
        OwnerTest.SweepFrom = Val(txtFrom.Text)
        txtFrom.Text = CStr(OwnerTest.SweepFrom)
        OwnerTest.StressBias = Val(txtStressBias.Text)
        txtStressBias.Text = CStr(OwnerTest.StressBias)
        OwnerTest.SweepInc = Val(txtInc.Text)
        txtInc.Text = CStr(OwnerTest.SweepInc)
    End Sub

    ''' <summary>
    ''' Handling this event keeps DataGridView from showing its default error dialog for bad cell
    ''' values.
    ''' </summary>
    Private Sub grdFailOn_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdFailOn.DataError
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Fills the result dropdown with the result IDs of the test named in the current row's
    ''' TestKey.
    ''' </summary>
    Private Sub grdFailOn_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdFailOn.EditingControlShowing
        Try
            If TypeOf e.Control Is dgvEditControl Then
                Dim dgv As dgvEditControl = CType(e.Control, dgvEditControl)
                ' Cleared first so a previous row's results never remain; each early exit below
                ' leaves the list empty.
                dgv.Items.Clear()

                Dim curItm = DirectCast(Me.grdFailOn.CurrentRow.DataBoundItem, FailOnItem)
                If curItm Is Nothing Then Exit Sub
                If curItm.TestKey = "" Then Exit Sub
                Dim testkey = curItm.TestKey
                If Not qst.QuasiParameters.TestListLegacy.ContainsKey(testkey) Then Exit Sub

                Dim selectedTest = qst.QuasiParameters.TestListLegacy.Item(curItm.TestKey)
                If Not selectedTest.TestPtr Is Nothing Then
                    Dim resLst As New List(Of String)
                    If selectedTest.NETOBJ Then
                        With CType(selectedTest.TestPtr, clsQSTTestNET)
                            ' The .NET test's collection is indexed from 0.
                            For i As Int16 = 0 To CShort(.colResultNames.Count - 1)
                                resLst.Add(.colResultNames(i).ResultID)
                            Next
                        End With
                    Else
                        With selectedTest
                            ' The legacy test's collection is indexed from 1, so the loop runs
                            ' from 1 to Count.
                            For i As Short = 1 To CShort(.TestPtr.colResultNames.count)
                                resLst.Add(.TestPtr.colResultNames(i).ResultID)
                            Next
                        End With
                    End If
                    dgv.Items.AddRange(resLst.ToArray())
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("grdFailOn_EditingControlShowing", ex, ErrModID)
        End Try
    End Sub

    Private Sub cmbStressMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbStressMode.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected, and that value is cast to the enum
        ' unchanged.
        OwnerTest.StressMode = CType(Me.cmbStressMode.SelectedIndex, BreakDownVoltageTest.eStressModes)
    End Sub

    Private Sub tbTestMode_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles tbTestMode.SelectedIndexChanged
        ' Guards against the event firing before RunTimeInit has set the test.
        If Me.OwnerTest Is Nothing Then Exit Sub
        If tbTestMode.SelectedTab Is tbSweep Then
            OwnerTest.curTest = 0
            SetOptDisplay(0)
            Me.grfdata.PeString.XAxisLabel = "Stress Voltage (mV)"
        Else
            OwnerTest.curTest = 1
            SetOptDisplay(1)
            Me.grfdata.PeString.XAxisLabel = "Stress Cycle #"
        End If
    End Sub

    ''' <summary>
    ''' Handles both typing and list selection, so typed text is stored as the device type too.
    ''' </summary>
    Private Sub cmbChannel_TextChanged(sender As System.Object, e As System.EventArgs) Handles cmbDeviceType.TextChanged, cmbDeviceType.SelectedIndexChanged
        If Me.OwnerTest Is Nothing Then Exit Sub
        Me.OwnerTest.DeviceType = cmbDeviceType.Text
        RefreshBiasunitlabel()
    End Sub


    Private Sub txtSweepCycles_Leave(sender As System.Object, e As System.EventArgs) Handles txtSweepCycles.Leave
        If Me.OwnerTest Is Nothing Then Exit Sub
        ' Same parsing and Short conversion rules as txtCycles_Leave.
        Me.OwnerTest.SweepCycles = CShort(Val(Me.txtSweepCycles.Text))
        Me.txtSweepCycles.Text = CStr(Me.OwnerTest.SweepCycles)
    End Sub

    ''' <summary>
    ''' The first supported device gives "Test Bias (mA*)". Other devices give "Seed Bias", with
    ''' "(mV)" when CurrentSenseMode is set and "(mA)" otherwise.
    ''' </summary>
    Private Sub RefreshBiasunitlabel()
        Dim crntmode = "(mA)"
        If OwnerTest.DeviceType = BreakDownVoltageTest.clsDevice.SupportedDevStr(0) Then
            lblTestBias.Text = "Test Bias (mA*)"
            Exit Sub
        End If
        If qst.QSTHardware.CurrentSenseMode Then crntmode = "(mV)"
        lblTestBias.Text = "Seed Bias " & crntmode

    End Sub
End Class
