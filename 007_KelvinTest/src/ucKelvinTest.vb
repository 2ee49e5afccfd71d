' A user control for editing the settings of a Kelvin test object held in OwnerTest and for
' showing its chart and statistics grid. RunTimeInit must run after construction. It stores the
' owner, moves the parameter panel into the split container and sets up the graph. The Load
' handler then fills the combo boxes, text boxes and measurement grids from the owner. Each text
' box Leave handler parses the text with Val, stores it on the owner and writes the stored value
' back into the box. When asymmetric channels are off, each second-channel bias is kept equal to
' its first-channel value, both by the Leave handlers and by RefreshBias2Col.
Option Strict Off
Option Explicit On

Imports Quasi97
Imports Gigasoft.ProEssentials.Enums
Imports KelvinTest.clsKelvinTest

Friend Class ucKelvinTest
	Inherits ucGenericTestForm
	
	''' <summary>
	''' Set by RunTimeInit. Every handler below reads and writes through it without a null check, so
	''' they rely on RunTimeInit having run first.
	''' </summary>
	Public OwnerTest As clsKelvinTest

    ''' <summary>
    ''' Passed to ExceptionHandler as a prefix so that errors can be traced to this control.
    ''' </summary>
    Const ErrModID As String = "frmKelvinTest: "

    ''' <summary>
    ''' With a menu control, this empties Panel1 of pnlParamResult, moves the menu into it and sizes
    ''' both splitters to the menu's MinimumSize. Without a menu, it binds grdTestParam to the
    ''' owner's parameter collection instead. Overloads hides any base member with the same name.
    ''' </summary>
    Protected Overloads Sub InitDefaultTestForm(Optional ByRef paramMenu As Control = Nothing)
        If paramMenu IsNot Nothing Then
            With pnlParamResult.Panel1
                ' Removes index 0 until the collection is empty, because enumerating a collection
                ' while removing from it is not allowed.
                Do Until .Controls.Count = 0
                    .Controls.RemoveAt(0)
                Loop
                ' Detaches the menu from this control's own Controls collection before it is added
                ' under Panel1.
                Me.Controls.Remove(paramMenu)
                .Controls.Add(paramMenu)

                pnlMain.Dock = DockStyle.Fill
                ' After the loop, Controls(0) is the menu. Example: with a minimum size of 300 by
                ' 200 and pnlMain 1000 wide, the top pane becomes 200 high and the right pane 300
                ' wide, because the splitter sits at 700.
                pnlParamResult.SplitterDistance = .Controls(0).MinimumSize.Height
                pnlMain.SplitterDistance = pnlMain.Width - .Controls(0).MinimumSize.Width
                paramMenu.Dock = DockStyle.Fill
                .AutoScroll = True

            End With

        Else
            grdTestParam.DataSource = OwnerTest.colParameters
        End If

    End Sub

    ''' <summary>
    ''' Order matters here. The base init runs first. StatsToHide is set before RefreshStatColumns
    ''' reads it at the end. OwnerTest must be stored before the chart title reads TestID and
    ''' UserName.
    ''' </summary>
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)

        'NOTE: THIS NEEDS TO BE CALLED AFTER ALL OBJECTS ARE CONSTRUCTED
        MyBase.RunTimeInit(OwnerTestptr)

        OwnerTestKey = OwnerTestptr.Key
        OwnerTest = OwnerTestptr

        'optionally initialize default test form
        OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions

        InitDefaultTestForm(pnlParameters)


        With Me.grfdata
            .PeString.YAxisLabel = "Value"
            .PeString.XAxisLabel = "Sample"
            .PePlot.Method = CType(8, SGraphPlottingMethod)
            .PePlot.MethodII = CType(6, SGraphPlottingMethodII)
            .PePlot.PointSize = CType(3, PointSize)
            .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None

            .PeGrid.Configure.XAxisScaleControl = CType(1, ScaleControl)
            .PeGrid.Configure.YAxisScaleControl = CType(1, ScaleControl)
            .PeUserInterface.Allow.Zooming = CType(3, AllowZooming)
            .PeGrid.Configure.AutoMinMaxPadding = 5
            .PeUserInterface.Cursor.PromptTracking = True
            .PeUserInterface.Cursor.PromptStyle = CType(3, CursorPromptStyle)


            .PeConfigure.PrepareImages = True

            ' The chart starts with one subset holding a single point at 0,0, so it has something
            ' to draw before any data is loaded.
            .PeData.SubsetByPoint = True
            .PeData.NullDataValueX = 0.0#
            .PeData.NullDataValue = -1000000000.0#
            .PeData.Points = 1
            .PeData.Subsets = 1
            .PeData.X(0, -1) = 0.0#
            .PeData.Y(0, -1) = 0.0#

            .PePlot.Option.CurveGranularity = CType(1, CurveGranularity)
            .PePlot.DataShadows = DataShadows.None
            ' Same TestID.UserName text that myActivate puts in Me.Text.
            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
            .PeLegend.SubsetsToLegend(0) = -1
            ' Makes the chart rebuild its image from the settings above, and Invalidate then
            ' repaints the control.
            .PeFunction.ReinitializeResetImage()
            .Invalidate()

        End With

        clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)

    End Sub

    ''' <summary>
    ''' Under Option Strict Off the CheckState is converted implicitly to the owner's property type.
    ''' </summary>
    Private Sub chkADC16Bit_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkADC16Bit.CheckStateChanged
        OwnerTest.Adc16bit = chkADC16Bit.CheckState
    End Sub
	
	''' <summary>
	''' Switching the mode must re-run RefreshBias2Col, so that second-channel boxes are enabled or
	''' re-synchronised at once.
	''' </summary>
	Private Sub chkAsymChannels_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAsymChannels.CheckStateChanged
        OwnerTest.AsymChannels = chkAsymChannels.CheckState
		Call RefreshBias2Col()
	End Sub
	
	''' <summary>
	''' Enables the read bias box only when the ELG output index is not 5. Second-channel boxes are
	''' editable only in asymmetric mode. In symmetric mode, each second value is overwritten from
	''' its first. Example: with AuxBias 2.5 and asymmetric mode off, AuxBias2 becomes 2.5 and its
	''' box shows "2.5".
	''' </summary>
	Public Sub RefreshBias2Col()
        Dim AsymChannels As Boolean = OwnerTest.AsymChannels

        txtReadBias.Enabled = OwnerTest.ELGOutput <> 5
        txtReadBias2.Enabled = txtReadBias.Enabled And AsymChannels

        txtELGBias2.Enabled = AsymChannels
        txtAuxBias2.Enabled = AsymChannels

        If Not AsymChannels Then
            OwnerTest.AuxBias2 = OwnerTest.AuxBias
            txtAuxBias2.Text = CStr(OwnerTest.AuxBias2)
            OwnerTest.ELGBias2 = OwnerTest.ELGBias
            txtELGBias2.Text = CStr(OwnerTest.ELGBias2)

            OwnerTest.ReadBias2 = OwnerTest.ReadBias
            txtReadBias2.Text = CStr(OwnerTest.ReadBias2)
        End If
	End Sub
	
	''' <summary>
	''' The combo index is stored directly, so the order of the items added in Load defines what
	''' each stored mode value means.
	''' </summary>
	Private Sub cmbAuxBiasMode_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAuxBiasMode.SelectedIndexChanged
        OwnerTest.AuxBiasMode = cmbAuxBiasMode.SelectedIndex
	End Sub
	
	Private Sub cmbAuxOut_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAuxOut.SelectedIndexChanged
        OwnerTest.AuxOutput = cmbAuxOut.SelectedIndex
	End Sub
	
	Private Sub cmbELGBiasMode_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbELGBiasMode.SelectedIndexChanged
        OwnerTest.ElgBiasMode = cmbELGBiasMode.SelectedIndex
	End Sub
	
	''' <summary>
	''' The ELG output affects whether read bias is enabled, so the enable states are refreshed
	''' after storing it.
	''' </summary>
	Private Sub cmbELGOut_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbELGOut.SelectedIndexChanged
        OwnerTest.ELGOutput = cmbELGOut.SelectedIndex

		Call RefreshBias2Col()
	End Sub
	
    ''' <summary>
    ''' Because a handler is attached for both grids, the DataGridView does not show its default
    ''' error dialog for bad cell values.
    ''' </summary>
    Private Sub grdmeassetup_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdmeassetup.DataError, grdPinGrounds.DataError
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Despite its name, this runs when focus leaves the measurement setup grid, telling the owner
    ''' that its table was edited.
    ''' </summary>
    Private Sub grdResults_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grdmeassetup.Leave
        OwnerTest.ResultsTableUpdated()
    End Sub

    ''' <summary>
    ''' The stress icon is refreshed after the stress form returns: checked if any stress item is
    ''' enabled, unchecked otherwise. IIf evaluates both resources and returns Object, which is
    ''' converted to an Image implicitly.
    ''' </summary>
    Private Sub btnStress_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
    End Sub

    ''' <summary>
    ''' Refreshes the stress icon only while visible and always retitles the control. Any exception
    ''' goes to ExceptionHandler rather than escaping.
    ''' </summary>
    Private Sub myActivate()
        Try

            If Me.Visible Then
                btnStress.Image = IIf(OwnerTest.Stress.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked)
            End If
            Me.Text = OwnerTest.TestID & "." & OwnerTest.UserName

        Catch ex As Exception

            ExceptionHandler("Activate", ex, ErrModID)

        End Try
    End Sub

    ''' <summary>
    ''' Combo items are added before any SelectedIndex is set. Each SelectedIndex or CheckState
    ''' assignment below fires its change handler, which writes the same value back to the owner.
    ''' For cmbELGOut and chkAsymChannels, that handler also re-runs RefreshBias2Col with the
    ''' restored values.
    ''' </summary>
    Private Sub frmKelvinTest_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try

            'NOTE: BindingSource doesn't like refreshing its datasource after the control is shown
            '      so try doing it here instead (even before properties are refreshed)


            Call RefreshBias2Col()

            Dim ctr As Byte


            'Fill out sourcing options
            cmbAuxOut.Items.Clear()
            For ctr = 0 To UBound(OwnerTest.AuxPathLabels)
                cmbAuxOut.Items.Add(OwnerTest.AuxPathLabels(ctr))
            Next ctr
            cmbELGOut.Items.Clear()
            For ctr = 0 To UBound(OwnerTest.ElgPathLabels)
                cmbELGOut.Items.Add(OwnerTest.ElgPathLabels(ctr))
            Next ctr

            ' Restores the owner's saved parameters before they are copied into the controls, so
            ' the boxes show the restored values.
            OwnerTest.RestoreParameters()

            txtCycles.Text = CStr(OwnerTest.Cycles)
            txtSettleTime.Text = CStr(OwnerTest.SettleTime)


            chkAsymChannels.CheckState = IIf(OwnerTest.AsymChannels, CheckState.Checked, CheckState.Unchecked)

            txtAuxBias.Text = CStr(OwnerTest.AuxBias)
            txtAuxBias2.Text = CStr(OwnerTest.AuxBias2)
            txtReadBias.Text = CStr(OwnerTest.ReadBias)
            txtReadBias2.Text = CStr(OwnerTest.ReadBias2)
            txtELGBias.Text = CStr(OwnerTest.ELGBias)
            txtELGBias2.Text = CStr(OwnerTest.ELGBias2)
            txtWriteCur.Text = CStr(OwnerTest.WriteCurrent)

            ' Both bias-mode combos get the same five entries. When feature bit 16 reports set,
            ' each current range is doubled: 40 against 20, 100 against 50, 10 against 5 and 4
            ' against 2, while 5000mV stays the same. A stored index therefore names the same slot
            ' in either list.
            For Each cmb As ComboBox In {cmbAuxBiasMode, cmbELGBiasMode}
               
                With cmb

                    .Items.Clear()
                    If qst.Barx2G3Parameters.CheckFeatureBit(16) Then
                        .Items.Add("40mA")
                        .Items.Add("5000mV")
                        .Items.Add("100mA")
                        .Items.Add("10mA")
                        .Items.Add("4mA")
                    Else
                        .Items.Add("20mA")
                        .Items.Add("5000mV")
                        .Items.Add("50mA")
                        .Items.Add("5mA")
                        .Items.Add("2mA")
                    End If

                End With
            Next

            ' An index outside the item list throws here. The Catch then skips the rest of Load,
            ' including the grid bindings.
            cmbAuxBiasMode.SelectedIndex = OwnerTest.AuxBiasMode
            cmbELGBiasMode.SelectedIndex = OwnerTest.ElgBiasMode

            cmbAuxOut.SelectedIndex = OwnerTest.AuxOutput
            cmbELGOut.SelectedIndex = OwnerTest.ELGOutput

            chkADC16Bit.CheckState = IIf(OwnerTest.Adc16bit, CheckState.Checked, CheckState.Unchecked)

            'Setup mux label lookup table (For display purposes)
            Dim MuxPos, MuxNeg As DataTable
            MuxPos = New DataTable
            MuxPos.Columns.Add("Disp", GetType(String))
            MuxPos.Columns.Add("Value", GetType(Byte))
            For i As Integer = 0 To OwnerTest.MuxPosLabels.Length - 1
                MuxPos.Rows.Add(OwnerTest.MuxPosLabels(i), i)
            Next

            MuxNeg = New DataTable
            MuxNeg.Columns.Add("Disp", GetType(String))
            MuxNeg.Columns.Add("Value", GetType(Byte))
            For i As Integer = 0 To OwnerTest.MuxNegLabels.Length - 1
                MuxNeg.Rows.Add(OwnerTest.MuxNegLabels(i), i)
            Next

            ' Each column shows the Disp text but stores the Byte Value, so cell values must be
            ' valid label indexes.
            Me.POSTermDataGridViewTextBoxColumn.DisplayMember = "Disp"
            Me.POSTermDataGridViewTextBoxColumn.ValueMember = "Value"
            Me.POSTermDataGridViewTextBoxColumn.DataSource = MuxPos

            Me.NegTermDataGridViewTextBoxColumn.DisplayMember = "Disp"
            Me.NegTermDataGridViewTextBoxColumn.ValueMember = "Value"
            Me.NegTermDataGridViewTextBoxColumn.DataSource = MuxNeg

            ' The grids are bound last, after the terminal lookup tables exist, so bound rows can
            ' resolve their terminal values on first display.
            Me.GNDPointBindingSource.DataSource = OwnerTest.PinGround
            Me.OneMeasurementBindingSource.DataSource = OwnerTest.Measurements

        Catch ex As Exception

            ExceptionHandler("Load", ex, ErrModID)

        End Try
    End Sub

    ''' <summary>
    ''' Val reads the leading number and returns 0 when there is none. For example, "1.5mA" gives
    ''' 1.5 and "abc" gives 0. The box is then rewritten with the stored value.
    ''' </summary>
    Private Sub txtAuxBias_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAuxBias.Leave
        OwnerTest.AuxBias = Val(txtAuxBias.Text)
        txtAuxBias.Text = CStr(OwnerTest.AuxBias)

        If Not OwnerTest.AsymChannels Then
            'When in symmetric channel mode, force bias2 = bias1
            OwnerTest.AuxBias2 = OwnerTest.AuxBias
            txtAuxBias2.Text = CStr(OwnerTest.AuxBias2)
        End If
	End Sub
	
	''' <summary>
	''' Second-channel edits are stored as typed. In symmetric mode the box is disabled, and
	''' RefreshBias2Col or the first-channel handler overwrites this value.
	''' </summary>
	Private Sub txtAuxBias2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAuxBias2.Leave
        OwnerTest.AuxBias2 = Val(txtAuxBias2.Text)
        txtAuxBias2.Text = CStr(OwnerTest.AuxBias2)
	End Sub
	
	Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.Leave
        ' Val returns a Double, which CSng narrows to Single before it is stored.
        OwnerTest.Cycles = CSng(Val(txtCycles.Text))
        txtCycles.Text = CStr(OwnerTest.Cycles)
	End Sub
	
	Private Sub txtELGBias_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtELGBias.Leave
        OwnerTest.ELGBias = Val(txtELGBias.Text)
        txtELGBias.Text = CStr(OwnerTest.ELGBias)

        If Not OwnerTest.AsymChannels Then
            'When in symmetric channel mode, force bias2 = bias1
            OwnerTest.ELGBias2 = OwnerTest.ELGBias
            txtELGBias2.Text = CStr(OwnerTest.ELGBias2)
        End If
	End Sub
	
	Private Sub txtELGBias2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtELGBias2.Leave
        OwnerTest.ELGBias2 = Val(txtELGBias2.Text)
        txtELGBias2.Text = CStr(OwnerTest.ELGBias2)
	End Sub
	
	''' <summary>
	''' Follows the same pattern as the Aux and ELG bias boxes: in symmetric mode ReadBias2 follows
	''' ReadBias.
	''' </summary>
	Private Sub txtReadBias_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReadBias.Leave
        OwnerTest.ReadBias = Val(txtReadBias.Text)
        txtReadBias.Text = CStr(OwnerTest.ReadBias)
        If Not OwnerTest.AsymChannels Then
            OwnerTest.ReadBias2 = OwnerTest.ReadBias
            txtReadBias2.Text = CStr(OwnerTest.ReadBias)
        End If
	End Sub

    Private Sub txtReadBias2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReadBias2.Leave
        OwnerTest.ReadBias2 = Val(txtReadBias2.Text)
        txtReadBias2.Text = CStr(OwnerTest.ReadBias2)
    End Sub

    Private Sub txtSettleTime_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSettleTime.Leave
        ' Parsed the same way as Cycles. Non-numeric text stores 0.
        OwnerTest.SettleTime = CSng(Val(txtSettleTime.Text))
        txtSettleTime.Text = CStr(OwnerTest.SettleTime)
    End Sub

	Private Sub txtWriteCur_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWriteCur.Leave
        OwnerTest.WriteCurrent = Val(txtWriteCur.Text)
        txtWriteCur.Text = CStr(OwnerTest.WriteCurrent)
	End Sub

    Private Sub txtCycles_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCycles.TextChanged

    End Sub


    Private Sub grdmeassetup_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdmeassetup.CellContentClick

    End Sub

    Private Sub chkADC16Bit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkADC16Bit.CheckedChanged

    End Sub

    Private Sub grdPinGrounds_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdPinGrounds.CellContentClick

    End Sub

End Class
