' A settings form that reads and writes the field-control options held on a shared clsHardware
' object: magnet configuration, the per-supply axis assignment display, manual and automatic
' cooling, the test magnet and closed-loop mode. curHDW must be set before the form loads. Load
' fills every control from curHDW while frmLoading is set, so the change handlers, which copy each
' control back to curHDW, ignore those programmatic updates. A single secondary frmFieldCtrl
' window is opened on demand, tracked in objfrmCtrl, and closed when the configuration changes or
' this form closes; closing also stores the parameters.
Imports QPSSplitLib

Public Class frmFieldCtrl2
    Const ErrModID As String = "frmDiag: "
    Public curHDW As clsHardware

    Private frmLoading As Boolean = False

    ''' <summary>
    ''' Parallel to cmbMagConfig: entry i is the MagConf for combo item i, so a selected index maps
    ''' straight to a configuration.
    ''' </summary>
    Dim magConfVal As New List(Of clsHardware.MagConf)

    Private objfrmCtrl As frmFieldCtrl = Nothing
    ''' <summary>
    ''' Three rows, one per power supply index 0-2, by two columns, one per axis slot that supply
    ''' can drive; built in Load before the first DisplayAssign.
    ''' </summary>
    Private qpxAssign As Label(,)
    Private Function ClosedLoopSup() As Boolean
        If CBool(curHDW.Features() And clsHardware.Capability.ClosedLoop) Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Clearing the reference makes the next btnMoreCtrl click build a fresh window instead of
    ''' showing a closed one.
    ''' </summary>
    Private Sub SecFormClosed(sender As Object, e As FormClosedEventArgs)
        objfrmCtrl = Nothing
    End Sub

    ''' <summary>
    ''' axes must have the same 3x2 bounds as qpxAssign. A present supply shows its axis name, or
    ''' "Not Used" for an empty slot; an absent supply shows red "Not Present" if required,
    ''' otherwise "Not Used".
    ''' </summary>
    Private Sub DispAxes(ByRef axes As String(,))
        Dim nRows = UBound(qpxAssign, 1)
        Dim nAxes = UBound(qpxAssign, 2)
        For rowcnt = 0 To nRows
            ' Reset first, because an earlier call may have painted this row red.
            qpxAssign(rowcnt, 0).ForeColor = lblQPX.ForeColor
            qpxAssign(rowcnt, 1).ForeColor = lblQPX.ForeColor
            If curHDW.PSCol(rowcnt).Present Then
                For axisCnt = 0 To nAxes
                    If axes(rowcnt, axisCnt) <> "" Then
                        qpxAssign(rowcnt, axisCnt).Text = axes(rowcnt, axisCnt)
                    Else
                        qpxAssign(rowcnt, axisCnt).Text = "Not Used"
                    End If
                Next
            Else
                For axisCnt = 0 To nAxes
                    If curHDW.PSCol(rowcnt).Required Then
                        qpxAssign(rowcnt, axisCnt).ForeColor = Color.Red
                        qpxAssign(rowcnt, axisCnt).Text = "Not Present"
                    Else
                        qpxAssign(rowcnt, axisCnt).Text = "Not Used"
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub DisplayAssign()
        ' Rows are indexed by the QPS axis numbers from curHDW, and every slot starts empty,
        ' meaning "Not Used". For Inplane_3K with XQPS_Axis = 0, row 0 shows "X Axis" in column 0
        ' and "Not Used" in column 1.
        Dim axes(,) As String = {{"", ""}, {"", ""}, {"", ""}}
        Select Case curHDW.MagnetConfig
            Case clsHardware.MagConf.Perp_5K
                axes(curHDW.ZQPS_Axis, 0) = "Z Axis"
                DispAxes(axes)
            Case clsHardware.MagConf.Perp_10K, clsHardware.MagConf.Perp_15K
                ' These configurations ignore the axis mapping: every present supply shows "Z
                ' Axis" in both columns.
                Dim axes2(,) As String = {{"Z Axis", "Z Axis"}, {"Z Axis", "Z Axis"}, {"Z Axis", "Z Axis"}}
                DispAxes(axes2)
            Case clsHardware.MagConf.Inplane_3K
                axes(curHDW.XQPS_Axis, 0) = "X Axis"
                axes(curHDW.YQPS_Axis, 0) = "Y Axis"
                axes(curHDW.ZQPS_Axis, 0) = ""
                DispAxes(axes)
            ' Each supply drives two poles, one in each column.
            Case clsHardware.MagConf.Axis_3
                axes(curHDW.XQPS_Axis, 0) = "A1 Pole"
                axes(curHDW.YQPS_Axis, 0) = "B1 Pole"
                axes(curHDW.ZQPS_Axis, 0) = "C1 Pole"
                axes(curHDW.XQPS_Axis, 1) = "A2 Pole"
                axes(curHDW.YQPS_Axis, 1) = "B2 Pole"
                axes(curHDW.ZQPS_Axis, 1) = "C2 Pole"
                DispAxes(axes)
        End Select
    End Sub

    ''' <summary>
    ''' Returns False when any present supply's gain for the requested mode is exactly 0 or 100,
    ''' values the code treats as not calibrated. Absent supplies are skipped, so with none present
    ''' it returns True.
    ''' </summary>
    Private Function GainCalibrated(ByVal forClosedLoop As Boolean) As Boolean
        For PSNum As Short = 0 To 2
            If curHDW.PSCol(PSNum).Present Then
                Dim gain = curHDW.FieldGain(PSNum, forClosedLoop)
                If (gain = 0) OrElse (gain = 100) Then Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Manual cooling controls are enabled only while automatic cooling is off; test magnet and
    ''' interval controls only while it is on.
    ''' </summary>
    Private Sub DispCooling()
        Dim AutoCool = curHDW.AutoCooling
        chkCoolOn.Enabled = Not AutoCool
        lblCoolStep.Enabled = chkCoolOn.Enabled
        cmbCoolStep.Enabled = chkCoolOn.Enabled
        cmbMagTest.Enabled = AutoCool
        lblMagTest.Enabled = cmbMagTest.Enabled
        lblCoolIntrv.Enabled = cmbMagTest.Enabled
        txtCoolIntrv.Enabled = cmbMagTest.Enabled
    End Sub
    Private Sub frmFieldCtrl2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If curHDW Is Nothing Then Exit Sub
        Try
            frmLoading = True
            cmbMagConfig.Items.Clear()
            magConfVal.Add(clsHardware.MagConf.Perp_5K)
            cmbMagConfig.Items.Add("5K Perp")
            magConfVal.Add(clsHardware.MagConf.Perp_10K)
            cmbMagConfig.Items.Add("10K Perp")
            magConfVal.Add(clsHardware.MagConf.Perp_15K)
            cmbMagConfig.Items.Add("15K Perp")
            magConfVal.Add(clsHardware.MagConf.Inplane_3K)
            cmbMagConfig.Items.Add("3K Inplane")
            magConfVal.Add(clsHardware.MagConf.Axis_3)
            cmbMagConfig.Items.Add("3-Axis")
            Dim curcfg = curHDW.MagnetConfig
            ' If the stored configuration is not in the list, no item is selected.
            For Indx = 0 To magConfVal.Count - 1
                If magConfVal(Indx) = curcfg Then cmbMagConfig.SelectedIndex = Indx : Exit For
            Next

            qpxAssign = New Label(,) {{lblAssign1_0, lblAssign1_1}, {lblAssign2_0, lblAssign2_1}, {lblAssign3_0, lblAssign3_1}}
            DisplayAssign()

            chkCoolOn.Checked = curHDW.UserCoolingOn
            With cmbCoolStep
                .Items.Clear()
                For num = 0 To curHDW.MaxCoolingSteps - 1
                    .Items.Add(num.ToString)
                Next
                ' Items run from 0 to MaxCoolingSteps-1, so the index equals the step count. An
                ' out-of-range stored value throws, and the Catch skips the rest of the load.
                .SelectedIndex = curHDW.UserCoolingSteps
            End With

            chkAutoOn.Checked = curHDW.AutoCooling
            txtCoolIntrv.Text = curHDW.AutoInterval_Min.ToString

            Dim masterNames = curHDW.GetMasterChannelNames()
            cmbMagTest.Items.Clear()
            For axisCnt = 0 To UBound(masterNames)
                cmbMagTest.Items.Add(masterNames(axisCnt))
            Next
            cmbMagTest.SelectedIndex = curHDW.UserTestMag

            chkClosedLoop.Enabled = ClosedLoopSup()
            chkClosedLoop.Checked = curHDW.UserClosedLoopOn
            DispCooling()
            grpCooling.Enabled = CBool(curHDW.MagnetFeatures() And clsHardware.Capability.Cooling)

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Load")
        Finally
            ' Runs even after an exception, so the handlers always come back into effect.
            frmLoading = False
        End Try

    End Sub

    Private Sub chkCoolOn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCoolOn.CheckedChanged
        If curHDW Is Nothing OrElse frmLoading Then Exit Sub

        curHDW.UserCoolingOn = chkCoolOn.Checked
        ' Manual cooling excludes auto cooling. Unchecking chkAutoOn fires its handler, which
        ' calls DispCooling to re-enable the manual controls.
        If curHDW.UserCoolingOn Then
            curHDW.AutoCooling = False
            chkAutoOn.Checked = curHDW.AutoCooling
        End If
    End Sub

    Private Sub cmbCoolStep_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCoolStep.SelectedIndexChanged
        If curHDW Is Nothing OrElse frmLoading Then Exit Sub
        curHDW.UserCoolingSteps = CType(cmbCoolStep.SelectedIndex, UShort)
    End Sub

    ''' <summary>
    ''' The secondary window closes first; its FormClosed runs SecFormClosed. Then the settings are
    ''' persisted.
    ''' </summary>
    Private Sub frmFieldCtrl2_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If objfrmCtrl IsNot Nothing Then
            objfrmCtrl.Close()
        End If
        If curHDW Is Nothing Then Exit Sub
        curHDW.StoreParameters()
    End Sub

    Private Sub cmbMagTest_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMagTest.SelectedIndexChanged
        If curHDW Is Nothing OrElse frmLoading Then Exit Sub
        curHDW.UserTestMag = CType(cmbMagTest.SelectedIndex, Short)
    End Sub

    ''' <summary>
    ''' Sets frmLoading so that reverting chkClosedLoop.Checked below does not re-enter this
    ''' handler. If gains for the requested mode are uncalibrated, the user either accepts, which
    ''' applies the mode and opens calibration, or declines, which restores the stored state. The
    ''' second SetClosedLoop argument is True on both uncalibrated paths and False otherwise.
    ''' </summary>
    Private Sub chkClosedLoop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkClosedLoop.CheckedChanged
        If curHDW Is Nothing OrElse frmLoading Then Exit Sub

        Try
            frmLoading = True
            If Not GainCalibrated(chkClosedLoop.Checked) Then
                If MessageBox.Show("Magnetic field gains are not calibrated.  Do you want to calibrate now?",
                                   "QPSSPlitLib2", MessageBoxButtons.YesNo,
                                       MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    curHDW.UserClosedLoopOn = chkClosedLoop.Checked
                    curHDW.SetClosedLoop(curHDW.UserClosedLoopOn, True)
                    ' Called directly; that handler ignores sender and e.
                    btnCalibrate_Click(Nothing, Nothing)
                Else
                    chkClosedLoop.Checked = curHDW.UserClosedLoopOn
                    curHDW.SetClosedLoop(curHDW.UserClosedLoopOn, True)
                End If
            Else
                curHDW.UserClosedLoopOn = chkClosedLoop.Checked
                curHDW.SetClosedLoop(curHDW.UserClosedLoopOn, False)
            End If

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "chkClosedLoop_CheckedChanged")
        Finally
            frmLoading = False
        End Try
    End Sub

    Private Sub btnCalibrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalibrate.Click
        If curHDW Is Nothing Then Exit Sub
        ShowMenu(CType(curHDW.CalibrationForm(), Form))
    End Sub

    Private Sub chkAutoOn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoOn.CheckedChanged
        If curHDW Is Nothing OrElse frmLoading Then Exit Sub

        ' Mirrors chkCoolOn_CheckedChanged: turning auto cooling on clears manual cooling, and the
        ' enable states are refreshed either way.
        curHDW.AutoCooling = chkAutoOn.Checked
        If curHDW.AutoCooling Then
            curHDW.UserCoolingOn = False
            chkCoolOn.Checked = curHDW.UserCoolingOn
        End If
        DispCooling()
    End Sub

    Private Sub txtCoolIntrv_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCoolIntrv.KeyUp
        ' Enter commits the interval just as leaving the field does.
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            Call txtCoolIntrv_Leave(sender, Nothing)
        End If
    End Sub

    Private Sub txtCoolIntrv_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoolIntrv.Leave
        If curHDW Is Nothing OrElse frmLoading Then Exit Sub
        ' Text that does not convert to Single is replaced by the stored interval.
        Dim interval As Single
        ' TryParse uses the current culture, and any parsed value is stored, including zero or
        ' negatives.
        If Single.TryParse(txtCoolIntrv.Text, interval) Then
            curHDW.AutoInterval_Min = interval
        Else
            txtCoolIntrv.Text = curHDW.AutoInterval_Min.ToString
        End If
    End Sub

    ''' <summary>
    ''' The secondary window is closed after the new configuration is stored. Setting
    ''' chkClosedLoop.Checked here is not guarded by frmLoading, so a changed value runs
    ''' chkClosedLoop_CheckedChanged and its calibration check.
    ''' </summary>
    Private Sub cmbMagConfig_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMagConfig.SelectedIndexChanged
        If curHDW Is Nothing OrElse frmLoading Then Exit Sub
        curHDW.MagnetConfig = magConfVal(cmbMagConfig.SelectedIndex)
        If objfrmCtrl IsNot Nothing Then objfrmCtrl.Close()
        chkClosedLoop.Enabled = ClosedLoopSup()
        chkClosedLoop.Checked = curHDW.GetClosedLoop
        DisplayAssign()
        grpCooling.Enabled = CBool(curHDW.MagnetFeatures() And clsHardware.Capability.Cooling)
    End Sub

    Private Sub btnMoreCtrl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoreCtrl.Click
        If curHDW Is Nothing Then Exit Sub
        ' Only one secondary window exists at a time; later clicks show the same instance until
        ' SecFormClosed clears it.
        If objfrmCtrl Is Nothing Then
            objfrmCtrl = New frmFieldCtrl
            objfrmCtrl.curHDW = curHDW
            AddHandler objfrmCtrl.FormClosed, AddressOf SecFormClosed
        End If
        ShowMenu(CType(objfrmCtrl, Form))
    End Sub
End Class
