' Drives a three-axis magnet field through the clsHardware object in curHDW, which must be
' assigned before the form loads; every handler exits early while it is Nothing. Load gathers the
' per-axis controls into index-aligned arrays, so one shared handler per control kind finds its
' axis with Array.IndexOf on the sender. User actions write settings into curHDW, usually call
' ResetFieldAngle, then call UpdateTextBoxes. UpdateTextBoxes reads percent, gain, output type and
' direction back, computes component magnitudes and angles into labels, and invalidates the two
' group boxes whose Paint handlers draw arrows from those label texts. Angle and magnitude changes
' all go through cmdSetXYAngle_Click, from its button or from any of the three sliders. Two timers
' handle periodic power-supply polling and a one-shot settling indicator.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Friend Class frmFieldCtrl
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prefix passed to ExceptionHandler so reported errors name this form.
    ''' </summary>
    Const ErrModID As String = "frmFieldCtrl: "
    Public strBuffer As String = ""
    ''' <summary>
    ''' True while code itself writes angle text or slider values; the angle TextChanged handlers
    ''' check it so that only user typing re-enables cmdSetXYAngle.
    ''' </summary>
    Dim nonUserUpdate As Boolean
    ''' <summary>
    ''' One calibration window reused across menu clicks; mnuCalibration_Click recreates it once the
    ''' user has closed and disposed it.
    ''' </summary>
    Dim objFrmCal As New frmCalibration
    Public curHDW As clsHardware
    ''' <summary>
    ''' Control arrays built in frmFieldCtrl_Load; element 0..2 is the axis. They stay Nothing if
    ''' Load exited because curHDW was not set.
    ''' </summary>
    Dim chkInverted() As CheckBox
    Dim cmbOverrideOption() As ComboBox
    Dim txtfieldPercent() As TextBox
    Dim cmdSetOutput() As Button
    Dim lblPercent() As Label
    Dim lblCapMagn() As Label
    ''' <summary>
    ''' Six radio buttons, two per axis: element 2*axis selects QST output and 2*axis+1 selects DC
    ''' output, e.g. axis 1 uses optSource2 and optSource3.
    ''' </summary>
    Dim optOutputDC() As RadioButton
    ''' <summary>
    ''' Arrow colour set by UpdateTextBoxes and read by both Paint handlers, so it must be set
    ''' before the group boxes repaint.
    ''' </summary>
    Dim GraphicsColor As System.Drawing.Color

    'Event acknowledging button click events
    Private Sub btnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub chkInverted_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _chkInverted_2.CheckedChanged, _chkInverted_1.CheckedChanged, _chkInverted_0.CheckedChanged
        ' Gives axis 0..2 for whichever of the three check boxes raised the event.
        Dim index As Short = Array.IndexOf(chkInverted, eventSender)
        If curHDW Is Nothing Then Exit Sub
        Try
            ' Unchecked (0) maps to direction +1, Checked or Indeterminate to -1; UpdateTextBoxes
            ' multiplies the percent by this, so the displayed sign flips.
            If Not CBool(chkInverted(index).CheckState) Then
                curHDW.FieldDirection(index) = 1
            Else
                curHDW.FieldDirection(index) = -1
            End If
            UpdateTextBoxes()
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "chkInverted_Click")
        End Try
    End Sub
    Private Sub chkStaticFieldOverridesAngle_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStaticFieldOverridesAngle.CheckedChanged

        If curHDW Is Nothing Then Exit Sub
        ' Acts only when the box differs from curHDW, so the assignment in Load and the un-check
        ' after "No" below do not prompt or reset again.
        If Not (curHDW.StaticFieldOverridesAngle = chkStaticFieldOverridesAngle.Checked) Then
            If chkStaticFieldOverridesAngle.Checked Then
                If MsgBox("With this option turned ON, if static field is set on an axis - then the field on that axis will be kept no matter what angle user selects. This means the magnitude of the other axes will scale according to angle selection, but the static field on static field axis will stay. Are you sure you want to enable override?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    ' Un-checking re-enters this handler, but the box then matches curHDW (still
                    ' False) and nothing more happens.
                    chkStaticFieldOverridesAngle.Checked = False
                    Exit Sub
                End If
            End If
            curHDW.StaticFieldOverridesAngle = chkStaticFieldOverridesAngle.Checked
            ' The angle is re-applied under the new rule before the display is refreshed.
            curHDW.ResetFieldAngle()
            UpdateTextBoxes()
        End If
    End Sub
    Private Sub chkUseLocalField_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUseLocalField.CheckedChanged
        If curHDW Is Nothing Then Exit Sub
        curHDW.UseLocalFieldOutput = chkUseLocalField.Checked
        curHDW.ResetFieldAngle()
        UpdateTextBoxes()

    End Sub

    Private Sub cmbOverrideOption_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmbOverrideOption_2.SelectedIndexChanged, _cmbOverrideOption_1.SelectedIndexChanged, _cmbOverrideOption_0.SelectedIndexChanged
        Dim curSelection As Short
        ' SelectedIndex 0 is software angle control, 1 a fixed value in Oe and 2 a direct percent
        ' output, per the button captions set below.
        Dim index As Short = Array.IndexOf(cmbOverrideOption, eventSender)
        If curHDW Is Nothing Then Exit Sub
        curSelection = cmbOverrideOption(index).SelectedIndex
        curHDW.AxisControl(index) = curSelection
        ' The static field is zeroed on every mode change so a value from the previous mode does
        ' not carry over.
        curHDW.StaticField(index) = 0
        Select Case curSelection
            Case 1     'Field override is selected Here both the angle and the field can coexist
                ' Checking a radio button raises OptSource_CheckedChanged, which pushes the output
                ' type for this axis to curHDW.
                optOutputDC(2 * index).Checked = True   ' Set to QST output
                cmdSetOutput(index).Text = "Set to Oe"
                curHDW.FieldPercent(index) = 0
            Case 0     ' Angle is being controlled by the software
                If curHDW.UseLocalFieldOutput Then
                    optOutputDC(2 * index).Checked = True   ' Set to QST output
                Else
                    optOutputDC(2 * index + 1).Checked = True   ' Set to DC output
                End If
                ' Only mode 0 re-applies the angle here; modes 1 and 2 zero FieldPercent and wait
                ' for a value from cmdSetOutput.
                curHDW.ResetFieldAngle()
            Case 2
                cmdSetOutput(index).Text = "Set to %"
                curHDW.FieldPercent(index) = 0
        End Select

        ' Output type and inversion are user-editable only in mode 2; the value box and Set button
        ' work in modes 1 and 2.
        optOutputDC(2 * index).Enabled = (curSelection = 2)
        optOutputDC(2 * index + 1).Enabled = (curSelection = 2)
        chkInverted(index).Enabled = (curSelection = 2)
        cmdSetOutput(index).Enabled = (curSelection > 0)
        txtfieldPercent(index).Enabled = (curSelection > 0)
        UpdateTextBoxes()
    End Sub

    Private Sub cmdRESETALL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRESETALL.Click
        If curHDW Is Nothing Then Exit Sub
        'Reset all flags
        chkUseLocalField.Checked = False
        Me.cmbOverrideOption(0).SelectedIndex = 0
        Me.cmbOverrideOption(1).SelectedIndex = 0
        Me.cmbOverrideOption(2).SelectedIndex = 0
        Me.txtXYAngle.Text = "0"
        Me.txtXZAngle.Text = "0"
        Me.txtField.Text = "0"

    End Sub

    Private Sub cmdSetOutput_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdSetOutput_2.Click, _cmdSetOutput_1.Click, _cmdSetOutput_0.Click
        Dim index As Short = Array.IndexOf(cmdSetOutput, eventSender)
        If curHDW Is Nothing Then Exit Sub
        Try
            ' Mode 2 turns a percent into a static value: 10 * gain * percent / 100, e.g. gain 2
            ' and 50 gives 10 * 2 * 50 / 100 = 10. Mode 1 stores the typed number unchanged.
            ' Non-numeric text makes CSng throw, which the Catch reports.
            If cmbOverrideOption(index).SelectedIndex = 2 Then
                curHDW.StaticField(index) = 10 * curHDW.FieldGain(index) * CSng(txtfieldPercent(index).Text) / 100
            ElseIf cmbOverrideOption(index).SelectedIndex = 1 Then
                curHDW.StaticField(index) = CSng(txtfieldPercent(index).Text)
            Else
                curHDW.FieldPercent(index) = CSng(txtfieldPercent(index).Text)
            End If
            curHDW.ResetFieldAngle()
            UpdateTextBoxes()
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdSetOutput_Click")
        End Try
    End Sub

    Private Sub cmdSetXYAngle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetXYAngle.Click
        Dim QSTSetVoltage As Single
        Dim reply As Single
        Dim Magn As Integer
        Dim bypassCmd() As Single

        If curHDW Is Nothing Then Exit Sub
        Try
            ' The QST voltage and bypassCmd go to RememberFieldOutput before the new field and
            ' angle are applied; the same pair goes to MagnetSettlingDelayuS afterwards.
            QSTSetVoltage = CSng(txtQSTOutput.Text)     'set the desired QST voltage
            curHDW.RememberFieldOutput(QSTSetVoltage, bypassCmd)
            curHDW.LocalInputFieldValOe = CSng(txtField.Text)
            curHDW.SetFieldAngleAsynch(CSng(txtXYAngle.Text), CSng(txtXZAngle.Text))
            ' When local field output is off and a QST object exists, the Oe value is sent to it
            ' and the voltage box is back-computed as Oe / MinFieldGainValue. Writing that box
            ' raises txtQSTOutput_TextChanged and so UpdateTextBoxes.
            If Not curHDW.UseLocalFieldOutput And Not HQST Is Nothing Then
                HQST.QSTHardware.SetField(0, curHDW.LocalInputFieldValOe)
                txtQSTOutput.Text = curHDW.LocalInputFieldValOe / curHDW.MinFieldGainValue
            End If
            ' The reply is in microseconds. The timer is stopped first so that a new delay
            ' restarts it, and its interval is at least 1 ms, e.g. 2500 gives CInt(2.5) = 2 by
            ' half-to-even rounding.
            reply = curHDW.MagnetSettlingDelayuS(QSTSetVoltage, bypassCmd)
            tmrFieldSettling.Enabled = False
            If reply > 0 Then
                tmrFieldSettling.Interval = Math.Max(1, CInt(reply / 1000))
                shpFieldSettling.ForeColor = System.Drawing.Color.Yellow
                tmrFieldSettling.Enabled = True     'Start the delay timer
            End If
            ' The label shows the rounded delay in ms even when it is zero and no timer was
            ' started.
            lblMagnetSettling.Text = CStr(System.Math.Round(reply / 1000.0)) & " (ms)"
            UpdateTextBoxes()
            ' The sliders are set with nonUserUpdate raised. Angles are wrapped into slider range
            ' by ConstrField, and the field becomes a percent 100 * Oe / (10 * MinFieldGainValue)
            ' clamped to plus or minus 100; e.g. gain 5 and 25 Oe gives 50.
            nonUserUpdate = True
            Me.sldXYAngle.Value = CInt(ConstrField(CSng(txtXYAngle.Text), -180, 180))
            Me.sldxyZAngle.Value = CInt(ConstrField(CSng(txtXZAngle.Text), 0, 90))
            Magn = CInt(100 * (CSng(txtField.Text) / (10 * curHDW.MinFieldGainValue)))
            If Magn > 100 Then Magn = 100
            If Magn < -100 Then Magn = -100
            sldField.Value = Magn
            nonUserUpdate = False
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "txtXYAngle")
        End Try

    End Sub
    ''' <summary>
    ''' Wraps a value into min..max by repeatedly adding or subtracting the span max - min, e.g. 190
    ''' in -180..180 gives -170 and 100 in 0..90 gives 10. Requires max &gt; min for the loops to
    ''' end.
    ''' </summary>
    Public Function ConstrField(ByVal inpField As Single, ByVal min As Single, ByVal max As Single) As Single
        While inpField > max
            inpField = inpField - (max - min)
        End While
        While inpField < min
            inpField = inpField + (max - min)
        End While
        ConstrField = inpField
    End Function
    Private Sub cmdStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStop.Click
        If curHDW Is Nothing Then Exit Sub
        Try
            ' Zeroes the field percent at the hardware indices curHDW.XQPS, YQPS and ZQPS, then
            ' stops sensor polling and shows the indicator yellow.
            curHDW.FieldPercent(curHDW.XQPS) = 0
            curHDW.FieldPercent(curHDW.YQPS) = 0
            curHDW.FieldPercent(curHDW.ZQPS) = 0

            tmrSensors.Enabled = False
            shpSensors.ForeColor = System.Drawing.Color.Yellow
            cmdTimer.Text = "Start Sensor Checking"
            UpdateTextBoxes()
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdStop_click")
        End Try

    End Sub

    Private Sub cmdTimer_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTimer.Click
        If curHDW Is Nothing Then Exit Sub
        ' Toggles polling; the indicator is blue while running and gray while stopped.
        tmrSensors.Enabled = Not (tmrSensors.Enabled)
        shpSensors.ForeColor = VB.IIf(tmrSensors.Enabled, System.Drawing.Color.RoyalBlue, System.Drawing.Color.Gray)
        If tmrSensors.Enabled Then
            cmdTimer.Text = "Stop Sensor Checking"
        Else
            cmdTimer.Text = "Start Sensor Checking"
        End If
    End Sub

    Private Sub frmFieldCtrl_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        If curHDW Is Nothing Then Exit Sub
        ' Refreshed on every activation: presence shows green or red, and the QST field polarity
        ' is copied into curHDW when HQST exists.
        shpPresent.ForeColor = VB.IIf(curHDW.Present, System.Drawing.Color.LimeGreen, System.Drawing.Color.Red)
        shpSensors.ForeColor = VB.IIf(tmrSensors.Enabled, System.Drawing.Color.RoyalBlue, System.Drawing.Color.Gray)
        If Not HQST Is Nothing Then curHDW.qstFieldPolarity = HQST.QSTHardware.FieldPolarity
    End Sub

    Private Sub frmFieldCtrl_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            'Set up the controls arrays
            If curHDW Is Nothing Then Exit Sub
            chkInverted = New CheckBox() {Me._chkInverted_0, Me._chkInverted_1, Me._chkInverted_2}
            cmbOverrideOption = New ComboBox() {Me._cmbOverrideOption_0, Me._cmbOverrideOption_1, Me._cmbOverrideOption_2}
            txtfieldPercent = New TextBox() {Me._txtFieldPercent_0, Me._txtFieldPercent_1, Me._txtFieldPercent_2}
            cmdSetOutput = New Button() {_cmdSetOutput_0, _cmdSetOutput_1, _cmdSetOutput_2}
            lblPercent = New Label() {Me._lblPercent_0, Me._lblPercent_1, Me._lblPercent_2} 'Label that displays the magnitude of the field in percent
            lblCapMagn = New Label() {Me._lblCapMagn_0, Me._lblCapMagn_1, Me._lblCapMagn_2}   'Border gets thicker if override option is selected
            optOutputDC = New RadioButton() {Me.optSource0, Me.optSource1, Me.optSource2, Me.optSource3, Me.optSource4, Me.optSource5}
            ' A zero voltage box makes UpdateTextBoxes use 0.00001 as the QST voltage.
            Me.txtQSTOutput.Text = CStr(0)
            UpdateTextBoxes()
            ' CInt(True) is -1, so Abs gives 1 and the box is checked. CheckedChanged fires only
            ' on a change; for chkUseLocalField that writes the value back and resets the angle,
            ' and for the override box the value already matches curHDW.
            Me.chkUseLocalField.Checked = Abs(CInt(curHDW.UseLocalFieldOutput))
            Me.chkStaticFieldOverridesAngle.Checked = Abs(CInt(curHDW.StaticFieldOverridesAngle))
            ' Changing each index from -1 to 0 raises cmbOverrideOption_SelectedIndexChanged,
            ' which zeroes static fields, picks each axis's output radio and resets the angle.
            cmbOverrideOption(0).SelectedIndex = 0
            cmbOverrideOption(1).SelectedIndex = 0
            cmbOverrideOption(2).SelectedIndex = 0
            ' Assigning the text raises txtFieldZoom_TextChanged, which writes the value back to
            ' curHDW.
            txtFieldZoom.Text = curHDW.FieldZoom

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "form_load")
        End Try
    End Sub
    Private Sub frmFieldCtrl_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If curHDW Is Nothing Then Exit Sub
        Try
            ' The hardware is unloaded on every close; the close is never cancelled here.
            curHDW.UnloadHardware()
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "form_unload")
        End Try
    End Sub
    Public Sub mnuCalibration_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCalibration.Click
        ' Recreated only when the user has closed the previous window.
        If objFrmCal.IsDisposed Then objFrmCal = New frmCalibration
        objFrmCal.curHDW = curHDW
        objFrmCal.Show()
    End Sub
    Private Sub OptSource_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles optSource0.CheckedChanged, optSource1.CheckedChanged, optSource2.CheckedChanged, optSource3.CheckedChanged, optSource4.CheckedChanged, optSource5.CheckedChanged
        If curHDW Is Nothing Then Exit Sub
        ' The button being unchecked also raises this event and is skipped; only the newly checked
        ' one acts.
        If DirectCast(eventSender, RadioButton).Checked Then
            Dim curVal As Short = Array.IndexOf(optOutputDC, eventSender)
            Try
                ' curVal \ 2 is the axis and curVal Mod 2 the output type (0 QST, 1 DC), e.g.
                ' optSource3 gives axis 1, type 1.
                curHDW.SetFieldOutputType(curVal \ 2, curVal Mod 2)
                UpdateTextBoxes()
            Catch ex As Exception
                ExceptionHandler(ex, ErrModID, "optSource")
            End Try
        End If
    End Sub
    Private Sub sldField_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sldField.Scroll
        If curHDW Is Nothing Then Exit Sub
        nonUserUpdate = True
        ' Maps the slider back to Oe as 10 * gain * value / 100, e.g. gain 5 and slider 50 gives
        ' 25, the inverse of the mapping in cmdSetXYAngle. The change is then applied at once
        ' through the Set handler.
        Me.txtField.Text = 10 * curHDW.MinFieldGainValue * (Val(CStr(sldField.Value)) / 100)
        nonUserUpdate = False
        cmdSetXYAngle_Click(Me.cmdSetXYAngle, New System.EventArgs())
    End Sub
    Private Sub sldXYAngle_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sldXYAngle.Scroll
        If curHDW Is Nothing Then Exit Sub
        nonUserUpdate = True
        ' The text is written with nonUserUpdate raised and applied straight away, so the Set
        ' button is not re-enabled.
        Me.txtXYAngle.Text = CStr(sldXYAngle.Value)
        nonUserUpdate = False
        cmdSetXYAngle_Click(Me.cmdSetXYAngle, New System.EventArgs())
    End Sub
    Private Sub sldxyZAngle_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sldxyZAngle.Scroll
        If curHDW Is Nothing Then Exit Sub
        nonUserUpdate = True
        txtXZAngle.Text = CStr(sldxyZAngle.Value)
        nonUserUpdate = False
        cmdSetXYAngle_Click(Me.cmdSetXYAngle, New System.EventArgs())
    End Sub
    Private Sub tmrSensors_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrSensors.Tick
        If curHDW Is Nothing Then Exit Sub
        Try
            Dim i As Short
            ' Polls PSStatus on each power supply in PSCol. The bare Catch reads Err; any failure
            ' shows the message, zeroes all three axes, stops polling and turns the indicator red.
            For i = 0 To curHDW.PSCol.Count - 1
                curHDW.PSCol(i).PSStatus()
            Next i
        Catch
            gUserMsgBox(Err.Description, MsgBoxStyle.Critical, "QPSSPlitLib")
            curHDW.FieldPercent(curHDW.XQPS) = 0
            curHDW.FieldPercent(curHDW.YQPS) = 0
            curHDW.FieldPercent(curHDW.ZQPS) = 0
            tmrSensors.Enabled = False
            shpSensors.ForeColor = System.Drawing.Color.Red
            cmdTimer.Text = "Start Sensor Checking"
        End Try
    End Sub
    Private Sub tmrFieldSettling_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrFieldSettling.Tick
        ' One-shot: the settling indicator is grayed and the timer stops after its first tick.
        shpFieldSettling.ForeColor = System.Drawing.Color.Gray
        tmrFieldSettling.Enabled = False
    End Sub
    Private Sub txtFieldZoom_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFieldZoom.TextChanged
        If curHDW Is Nothing Then Exit Sub
        ' Non-numeric text is ignored, so partial typing does not throw.
        If IsNumeric(txtFieldZoom.Text) Then curHDW.FieldZoom = CSng(txtFieldZoom.Text)
    End Sub

    Private Sub txtQSTOutput_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtQSTOutput.TextChanged
        If curHDW Is Nothing Then Exit Sub
        UpdateTextBoxes()
    End Sub
    Private Sub txtXOffset_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtXOffset.Leave
        If curHDW Is Nothing Then Exit Sub
        Try
            ' The offset is applied only when focus leaves the box; non-numeric text is reported
            ' through ExceptionHandler.
            curHDW.OffsetAngleX = CSng(txtXOffset.Text)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "txtXOffset")
        End Try
    End Sub
    Private Sub txtXYAngle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtXYAngle.TextChanged
        ' Only user edits enable the Set button, because code-driven writes raise nonUserUpdate
        ' first.
        If Not nonUserUpdate Then cmdSetXYAngle.Enabled = True
    End Sub
    Private Sub txtXZAngle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtXZAngle.TextChanged
        If Not nonUserUpdate Then cmdSetXYAngle.Enabled = True
    End Sub
    ''' <summary>
    ''' For each display row i, curHDW.QPS(i) gives the hardware index used for every read. The
    ''' percent times direction is shown, then scaled by gain / 100. A QST-type axis (0) is
    ''' multiplied by the voltage box and a DC-type axis by 10; e.g. 40%, direction -1, gain 2.5
    ''' gives -1, so DC shows -10 and QST at 3 V shows -3.
    ''' </summary>
    Private Sub UpdateTextBoxes()
        Dim Percent(2) As Single
        Dim Capfield(2) As Short
        Dim OutVoltage As Single
        Dim Magn(2) As Single
        Dim curQPS As Short
        Dim i As Short
        Dim invert(2) As Short

        If curHDW Is Nothing Then Exit Sub
        Try
            lblQSTGain.Text = CStr(curHDW.MinFieldGainValue)
            lblMaxField.Text = CStr(curHDW.MagnetSaturationField)
            ' Val gives 0 for empty or non-numeric text, so those cases take the small fixed
            ' voltage as well.
            If Val(txtQSTOutput.Text) = 0 Then
                OutVoltage = 0.00001 'User doesn't want to use QST for zero'ing
            Else
                OutVoltage = CSng(txtQSTOutput.Text)
            End If
            For i = 0 To 2
                curQPS = curHDW.QPS(i)
                Percent(i) = curHDW.FieldPercent(curQPS)
                curHDW.GetFieldOutputType(curQPS, Capfield(i))
                invert(i) = curHDW.FieldDirection(curQPS)
                Magn(i) = Percent(i)
                Magn(i) = Magn(i) * invert(i)
                lblPercent(i).Text = CStr(System.Math.Round(Magn(i), 2)) & "%"
                Magn(i) = Magn(i) * curHDW.FieldGain(curQPS) / 100
                If Capfield(i) = 0 Then
                    Magn(i) = OutVoltage * Magn(i)
                    ' Checking a radio raises OptSource_CheckedChanged when the check changes,
                    ' which writes the same type back and calls this method again.
                    optOutputDC(2 * i).Checked = True
                Else
                    Magn(i) = 10 * Magn(i)
                    optOutputDC(2 * i + 1).Checked = True
                End If
                ' A border marks axes whose AxisControl is above 0, i.e. modes 1 and 2.
                lblCapMagn(i).BorderStyle = IIf(curHDW.AxisControl(curQPS) > 0, BorderStyle.FixedSingle, BorderStyle.None)
            Next i
            lblXMagn.Text = CStr(System.Math.Round(Magn(0), 1))
            lblYMagn.Text = CStr(System.Math.Round(Magn(1), 1))
            lblZMagn.Text = CStr(System.Math.Round(Magn(2), 1))
            lblXYMagnitude.Text = CStr(System.Math.Round(Sqrt(Pow(Magn(0), 2) + Pow(Magn(1), 2)), 1))
            lblXZMagnitude.Text = CStr(System.Math.Round(Sqrt(Pow(Magn(0), 2) + Pow(Magn(2), 2)), 1))
            lblYZMagnitude.Text = CStr(System.Math.Round(Sqrt(Pow(Magn(1), 2) + Pow(Magn(2), 2)), 1))
            lblTotalMagn.Text = CStr(System.Math.Round(Sqrt(Pow(Magn(0), 2) + Pow(Magn(1), 2) + Pow(Magn(2), 2)), 1))
            ' The test is on the squared total, so any total magnitude below 0.1 draws blue.
            If Pow(Magn(0), 2) + Pow(Magn(1), 2) + Pow(Magn(2), 2) < 0.01 Then    ' If static field is off - then set color of the fields to blue
                GraphicsColor = System.Drawing.Color.Blue
            Else
                GraphicsColor = System.Drawing.Color.Red
            End If

            ' The calculations below only work because of mathematical identities
            Dim CurZLength As Single = CSng(Sqrt(Pow(Magn(0), 2) + Pow(Magn(1), 2)))
            ' XY angle in degrees with quadrant correction. x = 0 gives +90, or -90 when y < 0,
            ' since CInt(True) = -1 and Abs makes the exponent 1. x < 0 adds 180, e.g. x = -1, y =
            ' 1 gives 180 - 45 = 135, so results span -90 to 270.
            If Magn(0) = 0 Then  'Take care of 0 denominators for values on the perimeter of the circle (XY)
                lblXYAngle.Text = CStr(90 * Pow(-1, Abs(CInt(Magn(1) < 0))))
            ElseIf Magn(0) > 0 Then
                lblXYAngle.Text = CStr(180 * Atan(Magn(1) / Magn(0)) / PI)
            ElseIf Magn(0) < 0 Then
                lblXYAngle.Text = CStr(180 + 180 * Atan(Magn(1) / Magn(0)) / PI)
            End If
            ' Elevation of the vector above the XY plane, atan(z / sqrt(x² + y²)), in -90..90. A
            ' zero horizontal length gives -90 when z < 0 and 90 otherwise, including z = 0.
            If CurZLength = 0 Then  'Take care of 0 denominators for values on the perimeter of the circle (xyZ)
                lblXZAngle.Text = CStr(90 * Pow(-1, Math.Abs(CInt(Magn(2) < 0))))
            Else
                lblXZAngle.Text = CStr(180 * Atan(Magn(2) / CurZLength) / PI)
            End If
            ' Invalidating both boxes makes their Paint handlers redraw from the label texts just
            ' written.
            frXY.Invalidate()
            frZ.Invalidate()
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "UpdateTextBoxes")
        End Try
    End Sub
    Private Sub txtYOffset_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtYOffset.Leave
        If curHDW Is Nothing Then Exit Sub
        Try
            curHDW.OffsetAngleY = CSng(txtYOffset.Text)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "txtYOffset")
        End Try

    End Sub

    Private Sub frxy_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles frXY.Paint
        ' Axes run from the centre to the client edge less the margin. The arrow is 75% of half
        ' the width at the angle in lblXYAngle, and Y is subtracted because screen Y grows
        ' downward, so 90 points up.
        Dim GridPen As New Pen(Brushes.Black, 1)
        Dim ArrowPen As New Pen(GraphicsColor, 2)
        Dim g As Graphics = e.Graphics
        Dim margin As Integer = DirectCast(sender, GroupBox).Margin.All
        Dim rect As Rectangle = DirectCast(sender, GroupBox).DisplayRectangle
        Dim center As New Point(rect.Left + rect.Width \ 2, rect.Top + rect.Height \ 2)
        g.DrawLine(GridPen, New Point(center.X, center.Y - (rect.Height \ 2 - margin)), _
                                New Point(center.X, center.Y + (rect.Height \ 2 - margin)))
        g.DrawLine(GridPen, New Point(center.X - (rect.Width \ 2 - margin), center.Y), _
                                New Point(center.X + (rect.Width \ 2 - margin), center.Y))
        Try
            Dim CurAngleF As Single = CSng(Me.lblXYAngle.Text)
            Dim CurLength As Integer = CInt(0.75 * (rect.Width \ 2 - margin))
            g.DrawLine(ArrowPen, center, _
                       New Point(CInt(center.X + CurLength * Math.Cos(CurAngleF * Math.PI / 180)), CInt(center.Y - CurLength * Math.Sin(CurAngleF * Math.PI / 180))))
        Catch ex As Exception
            ' A non-numeric label text is caught here, so the grid is still drawn without an
            ' arrow.
            ExceptionHandler(ex, ErrModID, "FrXY_Paint")
        End Try
        GridPen.Dispose()
        ArrowPen.Dispose()
    End Sub

    ''' <summary>
    ''' Same drawing as frxy_Paint but for lblXZAngle. Only the right half of the horizontal axis is
    ''' drawn, since a -90..90 elevation arrow never has a negative X.
    ''' </summary>
    Private Sub frZ_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles frZ.Paint
        Dim GridPen As New Pen(Brushes.Black, 1)
        Dim ArrowPen As New Pen(GraphicsColor, 2)
        Dim g As Graphics = e.Graphics
        Dim rect As Rectangle = DirectCast(sender, GroupBox).DisplayRectangle
        Dim margin As Integer = DirectCast(sender, GroupBox).Margin.All
        Dim center As New Point(rect.Left + rect.Width \ 2, rect.Top + rect.Height \ 2)
        g.DrawLine(GridPen, New Point(center.X, center.Y - (rect.Height \ 2 - margin)), _
                                New Point(center.X, center.Y + (rect.Height \ 2 - margin)))
        g.DrawLine(GridPen, New Point(center.X, center.Y), _
                                New Point(center.X + (rect.Width \ 2 - margin), center.Y))
        Try
            Dim CurAngleF As Single = CSng(Me.lblXZAngle.Text)
            Dim CurLength As Integer = CInt(0.75 * (rect.Width \ 2 - margin))
            g.DrawLine(ArrowPen, center, _
                       New Point(CInt(center.X + CurLength * Math.Cos(CurAngleF * Math.PI / 180)), CInt(center.Y - CurLength * Math.Sin(CurAngleF * Math.PI / 180))))
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Frz_Paint")
        End Try
        GridPen.Dispose()
        ArrowPen.Dispose()
    End Sub

    Private Sub mnuTests_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
End Class
