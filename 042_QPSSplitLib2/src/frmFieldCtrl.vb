' Provides a window for driving a magnet's field through a hardware object (curHDW) that the
' caller must assign before the form loads, per axis and as a single field with XY and XZ angles.
' Control arrays are built in Load, and user actions write to curHDW. Each action then calls
' UpdateTextBoxes, which reads the per-channel state back, fills the labels, picks the arrow
' colour and repaints the two angle diagrams. The nonUserUpdate and formLoading flags stop changes
' made by code from being treated as user input. A timer polls the power-supply status, and a
' second timer shows the magnet settling time.
Option Strict Off
Option Explicit On

'================================================================================
'frmFieldCtrl - Holds the form to change and send field

Friend Class frmFieldCtrl
	Inherits System.Windows.Forms.Form

#Region "Option"
	
	Const ErrModID As String = "frmFieldCtrl: "
	
	Public strBuffer As String = ""
	''' <summary>
	''' Read by the XY and XZ angle TextChanged handlers, so text written by code does not re-enable
	''' the Set button.
	''' </summary>
	Private nonUserUpdate As Boolean 'when true ignores the data text box updates
	
    Private objFrmCal As frmCalibration = New frmCalibration()  'class to read voltage
    Public curHDW As clsHardware
	
	
	''' <summary>
	''' These arrays are filled in frmFieldCtrl_Load and stay Nothing until then. Handlers find
	''' their axis with Array.IndexOf on them, so the handlers rely on Load having run with curHDW
	''' set.
	''' </summary>
	Private chkInverted() As CheckBox
	Private cmbOverrideOption() As ComboBox
	Private txtfieldPercent() As TextBox
	Private cmdSetOutput() As Button
	Private lblPercent() As Label
	Private lblCapMagn() As Label
    ''' <summary>
    ''' Holds two radio buttons per axis. Button 2*axis selects output type 0 and button 2*axis+1
    ''' selects output type 1.
    ''' </summary>
    Private optOutputDC() As RadioButton
    Private grpChannel() As GroupBox
	
	''' <summary>
	''' Set by UpdateTextBoxes and read by both Paint handlers as the arrow colour.
	''' </summary>
	Private GraphicsColor As System.Drawing.Color
	
	''' <summary>
	''' Converts an axis index to the index of its first channel. For example, with 2 channels per
	''' axis, axis 1 starts at channel 2.
	''' </summary>
	Private chanPerAxis As Short
	''' <summary>
	''' While true, OptSource_CheckedChanged refreshes the display but does not write the output
	''' type to the hardware.
	''' </summary>
	Private formLoading As Boolean = False

#End Region

#Region "Event Handlers"
	
    Private Sub btnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
		Me.Close()
	End Sub

    ''' <summary>
    ''' Writes the sign to the axis's first channel. The sign is 1 when unchecked and -1 when
    ''' checked, and UpdateTextBoxes multiplies the shown percent by it.
    ''' </summary>
    Private Sub chkInverted_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _chkInverted_0.CheckedChanged, _chkInverted_1.CheckedChanged, _chkInverted_2.CheckedChanged
        If (Not curHDW Is Nothing) Then
            Dim Index As Short = Array.IndexOf(chkInverted, eventSender)
            Try
                If Not (chkInverted(Index).Checked) Then
                    curHDW.FieldDirection(Index * chanPerAxis) = 1
                Else
                    curHDW.FieldDirection(Index * chanPerAxis) = -1
                End If
                UpdateTextBoxes()
            Catch exc As Exception
                ExceptionHandler(exc, ErrModID, "chkInverted_Click")
            End Try
        End If
    End Sub
    Private Sub chkStaticFieldOverridesAngle_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStaticFieldOverridesAngle.CheckedChanged
        If Not curHDW Is Nothing Then
            If (curHDW.StaticFieldOverridesAngle <> chkStaticFieldOverridesAngle.Checked) Then
                If chkStaticFieldOverridesAngle.Checked AndAlso (MsgBox("With this option turned ON, if static field is set on an axis - then the field on that axis will be kept no matter what angle user selects. This means the magnitude of the other axes will scale according to angle selection, but the static field on static field axis will stay. Are you sure you want to enable override?", MsgBoxStyle.YesNo) = MsgBoxResult.No) Then
                    chkStaticFieldOverridesAngle.Checked = False
                Else
                    curHDW.StaticFieldOverridesAngle = chkStaticFieldOverridesAngle.Checked
                    'Update the field values for the new OF mode selected
                    curHDW.ResetFieldAngle()
                    UpdateTextBoxes()
                End If
            End If
        End If
    End Sub
    Private Sub chkUseLocalField_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUseLocalField.CheckedChanged
        If Not curHDW Is Nothing Then
            curHDW.UseLocalFieldOutput = chkUseLocalField.Checked
            'Update the field values for the new QST across the GUI
            curHDW.ResetFieldAngle()
            UpdateTextBoxes()
        End If
    End Sub

    ''' <summary>
    ''' The combo's SelectedIndex is stored straight into AxisControl and compared with ePSCont, so
    ''' the item order must follow the enum order. Any mode change clears the axis's static field
    ''' first.
    ''' </summary>
    Private Sub cmbOverrideOption_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmbOverrideOption_0.SelectedIndexChanged, _cmbOverrideOption_1.SelectedIndexChanged, _cmbOverrideOption_2.SelectedIndexChanged
        Try
            If Not curHDW Is Nothing Then
                Dim Index As Short = Array.IndexOf(cmbOverrideOption, eventSender)
                Dim cmbIndex As Short = cmbOverrideOption(Index).SelectedIndex
                curHDW.AxisControl(Index) = cmbIndex
                curHDW.StaticField(Index) = 0
                ' Static field mode forces output type 0. Calibrated mode picks type 0 for local
                ' field output and type 1 otherwise, then recomputes the angle. Other modes clear
                ' the percent and label the button for percent entry.
                If (cmbIndex = ePSCont.StaticField) Then                                    'Setting to Static Field Mode
                    optOutputDC(2 * Index).Checked = True
                    cmdSetOutput(Index).Text = "Set to Oe"
                    curHDW.FieldPercent(Index * chanPerAxis) = 0
                ElseIf (cmbIndex = ePSCont.Calibrated) Then                                 'Setting to Angle Controlled
                    If (curHDW.UseLocalFieldOutput) Then
                        optOutputDC(2 * Index).Checked = True
                    Else
                        optOutputDC(2 * Index + 1).Checked = True
                    End If
                    curHDW.ResetFieldAngle()

                Else                                                                        'Setting to OF mode
                    cmdSetOutput(Index).Text = "Set to %"
                    curHDW.FieldPercent(Index * chanPerAxis) = 0
                End If
                ' Only OverRide mode lets the user choose the output type and inversion. Manual
                ' entry is allowed for every mode ordered after Calibrated.
                optOutputDC(2 * Index).Enabled = (cmbIndex = ePSCont.OverRide)
                optOutputDC(2 * Index + 1).Enabled = (cmbIndex = ePSCont.OverRide)
                chkInverted(Index).Enabled = (cmbIndex = ePSCont.OverRide)
                cmdSetOutput(Index).Enabled = (cmbIndex > ePSCont.Calibrated)
                txtfieldPercent(Index).Enabled = (cmbIndex > ePSCont.Calibrated)
                UpdateTextBoxes()
            End If
        Catch exc As Exception
            ExceptionHandler(exc, ErrModID, "cmbFieldCtrl_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Setting the sliders from code raises no Scroll event, so no angle is sent here. The combo
    ''' and checkbox changes do run their own handlers when the value actually changes.
    ''' </summary>
    Private Sub cmdRESETALL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRESETALL.Click
        If Not curHDW Is Nothing Then
            chkUseLocalField.Checked = False
            cmbOverrideOption(0).SelectedIndex = 0
            cmbOverrideOption(1).SelectedIndex = 0
            cmbOverrideOption(2).SelectedIndex = 0
            txtXYAngle.Text = "0"
            txtXZAngle.Text = "0"
            txtField.Text = "0"
            sldXYAngle.Value = 0
            sldxyZAngle.Value = 0
            sldField.Value = 0
        End If
    End Sub
    Private Sub cmdSetOutput_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdSetOutput_0.Click, _cmdSetOutput_1.Click, _cmdSetOutput_2.Click
        ' CSng below throws on non-numeric text, which the Catch reports.
        Dim Index As Short = Array.IndexOf(cmdSetOutput, eventSender)

        If (Not curHDW Is Nothing) Then
            Try
                ' OverRide turns a percent into a field, 10 * gain * percent / 100. For example,
                ' gain 5 and 40% give 20. StaticField takes the text as the field directly. Other
                ' modes store the text as the channel percent.
                If (cmbOverrideOption(Index).SelectedIndex = ePSCont.OverRide) Then
                    curHDW.StaticField(Index) = 10 * curHDW.FieldGain(Index) * CSng(txtfieldPercent(Index).Text) / 100
                ElseIf (cmbOverrideOption(Index).SelectedIndex = ePSCont.StaticField) Then
                    curHDW.StaticField(Index) = CSng(txtfieldPercent(Index).Text)
                Else
                    curHDW.FieldPercent(Index * chanPerAxis) = CSng(txtfieldPercent(Index).Text)
                End If
                curHDW.ResetFieldAngle()
                UpdateTextBoxes()
            Catch exc As Exception
                ExceptionHandler(exc, ErrModID, "cmdSetOutput_Click")
            End Try
        End If
	End Sub
	
	''' <summary>
	''' Applies the XY/XZ angles and field strength. It first records the current output for the
	''' settling estimate, then re-applies each manually set axis, sets the field and angles, and,
	''' when a QST object exists and the local field output option is off, sends the field to the
	''' QST. The sliders are then synced to the new values.
	''' </summary>
	Private Sub cmdSetXYAngle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetXYAngle.Click
		Dim magnChannel As Integer
		Dim inpQSTCode As Single
		Dim outField() As Single = Nothing
		
        If Not curHDW Is Nothing Then
            Try
                inpQSTCode = Single.Parse(txtQSTOutput.Text)
                ' Must run before any output changes, because MagnetSettlingDelayuS later compares
                ' against this snapshot.
                curHDW.RememberFieldOutput(inpQSTCode, outField)
                Dim i As Integer
                For i = 0 To UBound(cmbOverrideOption)
                    If (cmbOverrideOption(i).SelectedIndex <> ePSCont.Calibrated) Then
                        ' Re-sends each non-calibrated axis's typed value so those axes keep it
                        ' across the angle change.
                        cmdSetOutput_Click(cmdSetOutput(i), Nothing)
                    End If
                Next i
                curHDW.LocalInputFieldValOe = Single.Parse(txtField.Text)
                curHDW.SetFieldAngleAsynch(Single.Parse(txtXYAngle.Text), Single.Parse(txtXZAngle.Text))
                If Not curHDW.UseLocalFieldOutput And Not HQST Is Nothing Then
                    HQST.QSTHardware.SetField(0, curHDW.LocalInputFieldValOe)
                    ' Writing this text raises txtQSTOutput_TextChanged, which refreshes the
                    ' display with the new code.
                    txtQSTOutput.Text = CStr(curHDW.LocalInputFieldValOe / curHDW.MinFieldGainValue())
                End If
                Dim steadyTimeuS As Single = curHDW.MagnetSettlingDelayuS(inpQSTCode, outField)

                tmrFieldSettling.Enabled = False
                If (steadyTimeuS > 0) Then
                    ' Converts microseconds to a timer interval in milliseconds with a floor of 1.
                    ' For example, 2500 µs gives CInt(2.5) = 2 ms, and 400 µs gives 0, which is
                    ' raised to 1. The yellow indicator turns gray on the first tick.
                    tmrFieldSettling.Interval = Math.Max(CInt(steadyTimeuS / 1000), 1)
                    shpFieldSettling.ForeColor = Color.Yellow
                    tmrFieldSettling.Enabled = True
                End If
                lblMagnetSettling.Text = CStr(Math.Round(steadyTimeuS / 1000.0)) & " (ms)"

                UpdateTextBoxes()
                nonUserUpdate = True
                ' Angles are wrapped into the slider ranges, not clamped.
                sldXYAngle.Value = ConstrField(Single.Parse(txtXYAngle.Text), -180, +180)
                sldxyZAngle.Value = ConstrField(Single.Parse(txtXZAngle.Text), -90, +90)      'max z angle is 90 degrees
                ' The field is turned into a percent of 10 * the minimum gain. For example, gain 5
                ' and a field of 25 give 100 * 25 / 50 = 50. The result is then clamped to ±100
                ' before it is put on the slider.
                magnChannel = (100 * (Single.Parse(txtField.Text) / (10 * curHDW.MinFieldGainValue)))         'New field  [%]
                If (magnChannel > 100) Then magnChannel = 100
                If (magnChannel < -100) Then magnChannel = -100
                sldField.Value = magnChannel
                nonUserUpdate = False
            Catch exc As Exception
                ExceptionHandler(exc, ErrModID, "cmdSetXYAngle")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Wraps a value into [min, max] by adding or subtracting the span. For example, 200 in [-180,
    ''' 180] becomes -160, and 100 in [-90, 90] becomes -80.
    ''' </summary>
    Function ConstrField(ByVal inpField As Single, ByVal min As Single, ByVal max As Single) As Single
        While (inpField > max)
            inpField = inpField - (max - min)
        End While
        While (inpField < min)
            inpField = inpField + (max - min)
        End While
        Return inpField
    End Function
    ''' <summary>
    ''' Static fields are written only when they are nonzero. Percents are then zeroed, the field is
    ''' set to 0, and sensor polling stops with a yellow indicator.
    ''' </summary>
    Private Sub cmdStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStop.Click
        If Not curHDW Is Nothing Then
            Try
                If (curHDW.StaticFieldX <> 0) Then
                    curHDW.StaticFieldX = 0
                End If
                If curHDW.StaticFieldY <> 0 Then
                    curHDW.StaticFieldY = 0
                End If
                If (curHDW.StaticFieldZ <> 0) Then
                    curHDW.StaticFieldZ = 0
                End If
                curHDW.FieldPercent(curHDW.XQPS) = 0
                curHDW.FieldPercent(curHDW.YQPS) = 0
                curHDW.FieldPercent(curHDW.ZQPS) = 0
                curHDW.SetField(0)
                tmrSensors.Enabled = False
                shpSensors.ForeColor = Color.Yellow
                cmdTimer.Text = "Start Sensor Checking"
                UpdateTextBoxes()
            Catch exc As Exception
                ExceptionHandler(exc, ErrModID, "cmdStop_click")
            End Try
        End If
    End Sub

	
    Private Sub cmdTimer_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTimer.Click
		
        If Not curHDW Is Nothing Then
            ' Toggles sensor polling. Blue means polling and gray means stopped.
            tmrSensors.Enabled = Not (tmrSensors.Enabled)
            shpSensors.ForeColor = IIf(tmrSensors.Enabled, System.Drawing.Color.RoyalBlue, System.Drawing.Color.Gray)
            If (tmrSensors.Enabled = True) Then
                cmdTimer.Text = "Stop Sensor Checking"
            Else
                cmdTimer.Text = "Start Sensor Checking"
            End If
        End If
		
	End Sub
	
  
    ''' <summary>
    ''' Runs on every activation, so the presence light and the QST field polarity are refreshed
    ''' whenever the user returns to the window.
    ''' </summary>
    Private Sub frmFieldCtrl_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        If Not curHDW Is Nothing Then
            shpPresent.ForeColor = IIf(curHDW.Present, System.Drawing.Color.LimeGreen, System.Drawing.Color.Red)
            shpSensors.ForeColor = IIf(tmrSensors.Enabled, System.Drawing.Color.RoyalBlue, System.Drawing.Color.Gray)
            'Update the QST movement value in the QST because of changing DIP switches
            If Not HQST Is Nothing Then curHDW.qstFieldPolarity = HQST.QSTHardware.FieldPolarity
        End If
    End Sub

    Private Sub frmFieldCtrl_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            ' Without hardware the control arrays are never built, and every handler's curHDW
            ' guard keeps it from running.
            If (curHDW Is Nothing) Then Return

            formLoading = True
            'Point XY to dummy array
            chkInverted = New CheckBox() {_chkInverted_0, _chkInverted_1, _chkInverted_2}
            cmbOverrideOption = New ComboBox() {_cmbOverrideOption_0, _cmbOverrideOption_1, _cmbOverrideOption_2}
            txtfieldPercent = New TextBox() {_txtFieldPercent_0, _txtFieldPercent_1, _txtFieldPercent_2}
            cmdSetOutput = New Button() {_cmdSetOutput_0, _cmdSetOutput_1, _cmdSetOutput_2}
            lblPercent = New Label() {_lblPercent_0, _lblPercent_1, _lblPercent_2}
            lblCapMagn = New Label() {_lblCapMagn_0, _lblCapMagn_1, _lblCapMagn_2}
            optOutputDC = New RadioButton() {optSource0, optSource1, optSource2, optSource3, optSource4, optSource5}
            grpChannel = New GroupBox() {_FrameOutput_0, _FrameOutput_1, _FrameOutput_2}
            chanPerAxis = curHDW.ChannelsPerAxis

            'Initialize Quick Stand Level
            txtQSTOutput.Text = CStr(0)
            ' Runs while formLoading is true, so the radio buttons it checks are not written back
            ' as output types.
            UpdateTextBoxes()
            chkUseLocalField.Checked = curHDW.UseLocalFieldOutput
            chkStaticFieldOverridesAngle.Checked = curHDW.StaticFieldOverridesAngle

            ' Resetting each axis to the first mode raises SelectedIndexChanged, which applies
            ' that mode to the hardware and enables the controls.
            cmbOverrideOption(0).SelectedIndex = 0
            cmbOverrideOption(1).SelectedIndex = 0
            cmbOverrideOption(2).SelectedIndex = 0
            txtFieldZoom.Text = CStr(curHDW.FieldZoom)
            'Display the connected channels
            For Each ps As clsPowerSupply In curHDW.PSCol
                ' Channels are grouped by the power supply's Channel number, so a missing supply
                ' greys out its group.
                grpChannel(ps.Channel).Enabled = ps.Present
            Next
            Dim config As clsHardware.MagConf = curHDW.MagnetConfig
            'Show options based on magnet configuration
            If (config And clsHardware.MagConf.Prep_Mask) Then
                lblXZAngleCtrl.Enabled = False
                txtXZAngle.Enabled = False
                txtXZAngle.Text = "90"
                sldxyZAngle.Enabled = False
                lblXYAngleCtrl.Enabled = False
                txtXYAngle.Enabled = False
                sldXYAngle.Enabled = False
            ElseIf (config And clsHardware.MagConf.Axis_Mask) Then
                Dim tempBool As Boolean
                tempBool = (curHDW.PSCol.Item(curHDW.ZQPS_Axis).Present)
                lblXZAngleCtrl.Enabled = tempBool
                txtXZAngle.Enabled = tempBool
                sldxyZAngle.Enabled = tempBool
                _FrameOutput_2.Enabled = tempBool
                tempBool = (curHDW.PSCol.Item(curHDW.XQPS_Axis).Present And curHDW.PSCol.Item(curHDW.YQPS_Axis).Present)
                lblXYAngleCtrl.Enabled = tempBool
                txtXYAngle.Enabled = tempBool
                sldXYAngle.Enabled = tempBool
            ElseIf (config And clsHardware.MagConf.Inplane_Mask) Then
                lblXZAngleCtrl.Enabled = False
                txtXZAngle.Enabled = False
                sldxyZAngle.Enabled = False
                _FrameOutput_2.Enabled = False
                Dim tempBool As Boolean
                tempBool = (curHDW.PSCol.Item(curHDW.XQPS_Axis).Present And curHDW.PSCol.Item(curHDW.YQPS_Axis).Present)
                lblXYAngleCtrl.Enabled = tempBool
                txtXYAngle.Enabled = tempBool
                sldXYAngle.Enabled = tempBool
            End If

        Catch exc As Exception
            ExceptionHandler(exc, ErrModID, "form_load")
        Finally
            formLoading = False
        End Try

    End Sub
	
    ''' <summary>
    ''' Zeros the percents and returns to the rest angle, 0/90 for a perpendicular configuration and
    ''' 0/0 otherwise. It then drops curHDW so any later handler does nothing.
    ''' </summary>
    Private Sub frmFieldCtrl_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not curHDW Is Nothing Then
            Try
                curHDW.FieldPercent(curHDW.XQPS) = 0
                curHDW.FieldPercent(curHDW.YQPS) = 0
                curHDW.FieldPercent(curHDW.ZQPS) = 0
                If (curHDW.MagnetConfig And clsHardware.MagConf.Prep_Mask) Then
                    curHDW.SetFieldAngle(0, 90)
                Else
                    curHDW.SetFieldAngle(0, 0)
                End If
                curHDW = Nothing
            Catch exc As Exception
                ExceptionHandler(exc, ErrModID, "form_unload")
            End Try
        End If
    End Sub

    Private Sub OptSource_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optSource0.CheckedChanged, optSource1.CheckedChanged, optSource2.CheckedChanged, optSource3.CheckedChanged, optSource4.CheckedChanged, optSource5.CheckedChanged
        If (Not curHDW Is Nothing) Then
            ' Acts only for the button becoming checked, so the button being unchecked in the same
            ' pair does nothing.
            If DirectCast(eventSender, RadioButton).Checked Then
                Dim index As Short = Array.IndexOf(optOutputDC, eventSender)
                ' The button index splits into axis and output type. For example, optSource3 gives
                ' axis 3\2 = 1, which becomes channel 1*chanPerAxis, and type 3 Mod 2 = 1.
                Dim axis As Short = (index \ 2) * chanPerAxis
                Try
                    If Not formLoading Then
                        curHDW.FieldOutputType(axis) = index Mod 2
                    End If
                    'Update the field values for the new QST across the GUI
                    UpdateTextBoxes()
                Catch exc As Exception
                    ExceptionHandler(exc, ErrModID, "optSource")
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Slider percent becomes a field of 10 * min gain * value / 100. For example, gain 5 and 50
    ''' give 25. The field is written under nonUserUpdate and applied at once.
    ''' </summary>
    Private Sub sldField_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sldField.Scroll
		Dim strTmp As String
        If Not curHDW Is Nothing Then
            nonUserUpdate = True
            strTmp = CStr(10 * curHDW.MinFieldGainValue * (CDbl(sldField.Value) / 100))
            txtField.Text = strTmp
            nonUserUpdate = False
            cmdSetXYAngle_Click(cmdSetXYAngle, New System.EventArgs())
        End If
    End Sub
    ''' <summary>
    ''' Copies the slider to the text without re-enabling the Set button, then applies the angle
    ''' right away.
    ''' </summary>
    Private Sub sldXYAngle_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sldXYAngle.Scroll
		
        If Not curHDW Is Nothing Then
            nonUserUpdate = True
            txtXYAngle.Text = CStr(sldXYAngle.Value)
            nonUserUpdate = False
            cmdSetXYAngle_Click(cmdSetXYAngle, New System.EventArgs())
        End If
	End Sub
	
    Private Sub sldxyZAngle_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sldxyZAngle.Scroll
        If Not curHDW Is Nothing Then
            nonUserUpdate = True
            txtXZAngle.Text = CStr(sldxyZAngle.Value)
            nonUserUpdate = False
            cmdSetXYAngle_Click(cmdSetXYAngle, New System.EventArgs())
        End If
    End Sub
	
    ''' <summary>
    ''' Polls each power supply's status. Any failure shows the error, zeros all three percents,
    ''' stops polling and turns the indicator red.
    ''' </summary>
    Private Sub tmrSensors_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrSensors.Tick
        If Not curHDW Is Nothing Then
            Try
                For i As Short = 0 To CShort(curHDW.PSCol.Count - 1)
                    curHDW.PSCol.Item(i).PSStatus()
                Next
            Catch
                gUserMsgBox(ErrorToString(), MsgBoxStyle.Critical, "QPSSPlitLib2")
                curHDW.FieldPercent(curHDW.XQPS) = 0
                curHDW.FieldPercent(curHDW.YQPS) = 0
                curHDW.FieldPercent(curHDW.ZQPS) = 0
                tmrSensors.Enabled = False

                shpSensors.ForeColor = Color.Red
                cmdTimer.Text = "Start Sensor Checking"
            End Try
        End If
    End Sub

    Private Sub tmrFieldSettling_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrFieldSettling.Tick
        shpFieldSettling.ForeColor = Color.Gray
        tmrFieldSettling.Enabled = False
    End Sub
	
    Private Sub txtFieldZoom_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFieldZoom.TextChanged
        If Not curHDW Is Nothing Then
            Dim zoom As Single
            ' Unparseable text is ignored, so the previous zoom stays in effect.
            If Single.TryParse(txtFieldZoom.Text, zoom) Then
                curHDW.FieldZoom = zoom
            End If
        End If
    End Sub
	
    Private Sub txtQSTOutput_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtQSTOutput.TextChanged
        If Not curHDW Is Nothing Then
            UpdateTextBoxes()
        End If
    End Sub
	
    Private Sub txtXOffset_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtXOffset.Leave
        If Not curHDW Is Nothing Then
            Try
                ' Single.Parse throws on text that is not numeric. The Catch reports it and the
                ' offset keeps its old value.
                curHDW.OffsetAngleX = Single.Parse(txtXOffset.Text)
            Catch exc As Exception
                ExceptionHandler(exc, ErrModID, "txtXOffset")
            End Try
        End If
    End Sub
	
    Private Sub txtXYAngle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtXYAngle.TextChanged
        ' Only typed edits enable the Set button, since scrolls clear nonUserUpdate only after
        ' writing the text.
        If (Not nonUserUpdate) Then cmdSetXYAngle.Enabled = True
    End Sub
	
    Private Sub txtXZAngle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtXZAngle.TextChanged
		If (Not nonUserUpdate) Then cmdSetXYAngle.Enabled = True
    End Sub
    ''' <summary>
    ''' Clamps to [-90, 90], unlike the wrapping in ConstrField. For example, 120 becomes 90 and -95
    ''' becomes -90, and text that is not numeric becomes 0.
    ''' </summary>
    Private Sub txtXZAngle_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXZAngle.Leave
        Dim xzAngle As Single
        If Single.TryParse(txtXZAngle.Text, xzAngle) Then
            If xzAngle < -90 Then
                xzAngle = -90
            ElseIf 90 < xzAngle Then
                xzAngle = 90
            End If
            txtXZAngle.Text = CStr(xzAngle)
        Else
            txtXZAngle.Text = "0"
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the display from the hardware state for the three supplies at PSCol positions 0 to
    ''' 2. It also checks the radio button matching each channel's output type, which can raise
    ''' OptSource_CheckedChanged.
    ''' </summary>
    Private Sub UpdateTextBoxes()
        Dim ID As Short     'power supply index
        Dim Axis As Short
        Dim MagPercent(2), QSTCode, MagnGauss(2) As Single
        Dim Option_Renamed(2) As Short
        Dim Direction(2) As Short
        Dim MaxOe, ZAngle As Single

        If Not curHDW Is Nothing Then
            Try
                'Updating Quick Stand output-related column
                lblQSTGain.Text = CStr(curHDW.MinFieldGainValue())
                lblMaxField.Text = CStr(curHDW.MagnetSaturationField())


                ' Val returns 0 for empty or non-numeric text, so CSng is only reached for text
                ' with a nonzero numeric value. A zero code is replaced by 0.00001 so type-0
                ' channels show a near-zero value.
                If (Val(txtQSTOutput.Text) = 0) Then
                    QSTCode = 0.00001
                Else
                    QSTCode = CSng(txtQSTOutput.Text)
                End If
                For i As Short = 0 To 2

                    ID = curHDW.PSCol.Item(i).DeviceIndex      'channel index
                    ' Maps a channel to its axis. For example, with 2 channels per axis, device 3
                    ' is axis 1.
                    Axis = CShort(ID \ chanPerAxis)
                    MagPercent(i) = curHDW.FieldPercent(ID)
                    Option_Renamed(i) = curHDW.FieldOutputType(ID)
                    Direction(i) = curHDW.FieldDirection(ID)
                    MagnGauss(i) = MagPercent(i)
                    MagnGauss(i) = MagnGauss(i) * Direction(i)

                    lblPercent(i).Text = CStr(Math.Round(MagnGauss(i), 2)) & "%"

                    ' Signed percent times axis gain times 0.01. For example, 50%, direction -1
                    ' and gain 5 give -2.5. Type 0 then scales by the QST code, and type 1 scales
                    ' by 10 to give -25.
                    MagnGauss(i) = MagnGauss(i) * curHDW.FieldGain(Axis) * 0.01F
                    If (Option_Renamed(i) = 0) Then
                        MagnGauss(i) = QSTCode * MagnGauss(i)
                        optOutputDC(2 * i).Checked = True
                    Else
                        MagnGauss(i) = 10 * MagnGauss(i)
                        optOutputDC(2 * i + 1).Checked = True
                    End If
                    ' A border marks the channels whose axis mode is ordered after Calibrated.
                    lblCapMagn(i).BorderStyle = IIf(curHDW.AxisControl(Axis) > ePSCont.Calibrated, BorderStyle.FixedSingle, BorderStyle.None)
                Next
                'do vector to axis conversion
                curHDW.GetFieldAngle(MaxOe, ZAngle)
                Dim tempMagnGauss() As Single
                ReDim tempMagnGauss(2)
                ' Channel values are converted to per-axis values for the X, Y and Z labels.
                curHDW.MagChnlToAxis(MagnGauss, tempMagnGauss)
                lblXMagn.Text = CStr(Math.Round(tempMagnGauss(0), 1))
                lblYMagn.Text = CStr(Math.Round(tempMagnGauss(1), 1))
                lblZMagn.Text = CStr(Math.Round(tempMagnGauss(2), 1))
                'check for near zero field
                If ((MagnGauss(0) ^ 2 + MagnGauss(1) ^ 2 + MagnGauss(2) ^ 2) < 0.01) Then
                    GraphicsColor = System.Drawing.Color.Blue
                Else
                    GraphicsColor = System.Drawing.Color.Red
                End If

                ' These values feed the Paint handlers, and Invalidate makes both diagrams redraw
                ' with them.
                locXYAngle = MaxOe
                locXZAngle = ZAngle
                frXY.Invalidate()
                frZ.Invalidate()
            Catch exc As Exception
                ExceptionHandler(exc, ErrModID, "UpdateTextBoxes")
            End Try
        End If
    End Sub
	
    Private Sub txtYOffset_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtYOffset.Leave
        If Not curHDW Is Nothing Then
            Try
                curHDW.OffsetAngleY = Single.Parse(txtYOffset.Text)
            Catch exc As Exception
                ExceptionHandler(exc, ErrModID, "txtYOffset")
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Angles in degrees, written by UpdateTextBoxes and drawn by the Paint handlers.
    ''' </summary>
    Private locXYAngle, locXZAngle As Single
    ''' <summary>
    ''' Draws crosshairs and a vector at the XY angle, with a length of 75% of the half-width less
    ''' the margin. The sine is subtracted because screen y grows downward, so 90° points straight
    ''' up.
    ''' </summary>
    Private Sub frxy_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles frXY.Paint

        Dim pn As New Pen(System.Drawing.Brushes.Black, 1)
        Dim pnMain As New Pen(GraphicsColor, 2)

        Dim g As Graphics = e.Graphics


        Dim Margins As Integer = CType(sender, GroupBox).Margin.All
        Dim bx As Rectangle = CType(sender, GroupBox).DisplayRectangle
        Dim center As New Point(bx.Left + bx.Width \ 2, bx.Top + bx.Height \ 2)

        g.DrawLine(pn, New Point(center.X, center.Y - (bx.Height \ 2 - Margins)), New Point(center.X, center.Y + (bx.Height \ 2 - Margins)))
        g.DrawLine(pn, New Point(center.X - (bx.Width \ 2 - Margins), center.Y), New Point(center.X + (bx.Width \ 2 - Margins), center.Y))
        Try
            Dim xyangle As Single = locXYAngle
            Dim r As Integer = 0.75 * (bx.Width \ 2 - Margins)
            g.DrawLine(pnMain, center, New Point(center.X + r * Math.Cos(xyangle * Math.PI / 180), center.Y - r * Math.Sin(xyangle * Math.PI / 180)))
        Catch exc As Exception
            ExceptionHandler(exc, ErrModID, "FrXY_Paint")
        End Try
        pn.Dispose()
        pnMain.Dispose()
    End Sub
	
    ''' <summary>
    ''' Draws only the right half of the horizontal axis because the XZ angle stays within ±90. For
    ''' example, -45 points down and to the right.
    ''' </summary>
    Private Sub frZ_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles frZ.Paint
        Dim pn As New Pen(System.Drawing.Brushes.Black, 1)
        Dim pnMain As New Pen(GraphicsColor, 2)

        
        Dim g As Graphics = e.Graphics

        Dim bx As Rectangle = CType(sender, GroupBox).DisplayRectangle
        Dim Margins As Integer = CType(sender, GroupBox).Margin.All
        Dim center As New Point(bx.Left + bx.Width \ 2, bx.Top + bx.Height \ 2)

        g.DrawLine(pn, New Point(center.X, center.Y - (bx.Height \ 2 - Margins)), New Point(center.X, center.Y + (bx.Height \ 2 - Margins)))
        g.DrawLine(pn, center, New Point(center.X + (bx.Width \ 2 - Margins), center.Y))
        Try
            Dim zangle As Single = locXZAngle
            Dim r As Integer = 0.75 * (bx.Width \ 2 - Margins)
            g.DrawLine(pnMain, center, New Point(center.X + r * Math.Cos(zangle * Math.PI / 180), center.Y - r * Math.Sin(zangle * Math.PI / 180)))
        Catch exc As Exception
            ExceptionHandler(exc, ErrModID, "Frz_Paint")
        End Try
        pn.Dispose()
        pnMain.Dispose()
    End Sub
#End Region

End Class
