''' <summary>
''' Diagnostics window for a clsWatlow device object set through DeviceObj, where an operator can
''' open the port, read and write single Modbus registers as integers or floats, drive raw power,
''' edit two PID sets and run an auto-tune. Most handlers dereference DeviceObj, so it must be set
''' before the form is used, and only RefreshPIDs checks it for Nothing. An auto-tune starts from
''' its button and is finished by tmrAutoTune, which polls until the device reports done, then reads
''' the PID values back and shows them. Traffic logging works by pointing the WithEvents field
''' ComEvents at the device's modBus, whose TransmitMessage event prepends each message to lstCom.
''' </summary>
Friend Class frmDiagnostics
	Inherits System.Windows.Forms.Form

    Private Const ErrModID As String = "frmDiagnostics: "

    ' A reference to the watlow object
    Public DeviceObj As clsWatlow

    ' A reference to the frmDiagnostic's comm port.
    Public WithEvents ComEvents As clsModBus

    Private Sub chkRawPowerMode_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRawPowerMode.CheckStateChanged
        ' Checked maps to control mode value 1 and unchecked to 0; the raw power box and its Set
        ' button are usable only while the box is not unchecked, so raw power can be sent only
        ' after the mode has been switched.
        DeviceObj.ControlMode = CType(IIf(chkRawPowerMode.CheckState = CheckState.Checked, 1, 0), clsWatlow.CtrlMode)
        cmdSetPower.Enabled = chkRawPowerMode.CheckState <> System.Windows.Forms.CheckState.Unchecked
        txtRawPower.Enabled = chkRawPowerMode.CheckState <> System.Windows.Forms.CheckState.Unchecked
    End Sub

    Private Sub chkShowCOMDiag_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkShowCOMDiag.CheckStateChanged
        ' Assigning modBus to the WithEvents field attaches ComEvents_TransmitMessage, and
        ' assigning Nothing detaches it, so unchecking stops the logging. IIf evaluates both
        ' branches, so DeviceObj.modBus is read either way.
        ComEvents = CType(IIf((chkShowCOMDiag.CheckState <> System.Windows.Forms.CheckState.Unchecked), DeviceObj.modBus, Nothing), clsModBus)
    End Sub

    Private Sub cmdSetPower_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetPower.Click
        Dim iVal As Short
        ' The entry is scaled by ten before it is written, e.g. "45.5" becomes 455; Val reads only
        ' leading numeric text, so "abc" gives 0.
        iVal = CShort(Val(txtRawPower.Text) * 10)
        ' Scaled values outside ±1000, which are entries beyond ±100.0, are dropped without any
        ' message.
        If iVal > 1000 Or iVal < -1000 Then
            Exit Sub
        End If
        DeviceObj.modBus.WriteRegisterInt(903, iVal)
    End Sub

    Private Sub btnAutoTune_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAutoTune.Click
        Dim ctrlLoop As Short
        ' The combo index is zero based while loop numbers start at 1, so the first entry selects
        ' loop 1; Load preselects that entry.
        ctrlLoop = CShort(cmbPIDSelection.SelectedIndex + 1)
        DeviceObj.Abort = False
        DeviceObj.AutoTune(Val(txtAutoTuneSetPoint.Text), ctrlLoop)

        ' Marking the device unsettled from now, enabling the timer and disabling the button keep
        ' a second tune from starting until tmrAutoTune sees AutoTuneDone.
        DeviceObj.LastUnsettledMeasuredAt = Now
        DeviceObj.NeedsSettling = True
        tmrAutoTune.Enabled = True
        btnAutoTune.Enabled = False
    End Sub

    Private Sub cmdOpenPort_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpenPort.Click
        ' Any nonzero result from EstablishConnection counts as connected, and zero shows Not
        ' connected.
        If DeviceObj.EstablishConnection(DeviceObj.CurrentInstance, 9600, False) <> 0 Then
            txtPortInialized.Visible = True
            txtPortInialized.Text = "Connected"
        Else
            txtPortInialized.Visible = True
            txtPortInialized.Text = "Not connected"
        End If
    End Sub

    Private Sub cmdReadRegister_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReadRegister.Click
        ' The floating point checkbox picks the integer or float read; the register number goes
        ' through Val and CUShort, so it must lie in 0 to 65535.
        If chkFloatingPoint.Checked = False Then
            Dim iVal As Short
            iVal = DeviceObj.modBus.ReadRegisterInt(CUShort(Val(txtReadRegNum.Text)))
            txtReadRegValue.Text = CStr(iVal)
        Else
            Dim fVal As Single
            fVal = DeviceObj.modBus.ReadRegisterFloat(CUShort(Val(txtReadRegNum.Text)))
            txtReadRegValue.Text = CStr(fVal)
        End If
    End Sub

    Private Sub cmdWriteValue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWriteValue.Click
        ' Writes follow the same checkbox as reads, so the value is sent either as a Single or as
        ' a Short.
        If chkFloatingPoint.Checked = True Then
            DeviceObj.modBus.WriteRegisterFloat(CUShort(Val(txtWriteRegNum.Text)), CSng(Val(txtWriteValue.Text)))
        Else
            DeviceObj.modBus.WriteRegisterInt(CUShort(Val(txtWriteRegNum.Text)), CShort(Val(txtWriteValue.Text)))
        End If

    End Sub

    Private Sub ComEvents_TransmitMessage(ByRef msg As String) Handles ComEvents.TransmitMessage
        ' Inserting at index 0 keeps the newest message at the top of the list.
        lstCom.Items.Insert(0, msg)
    End Sub

    Private Sub frmDiagnostics_Activated(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Activated
        ' Reloading on each activation shows values that changed while the form was inactive.
        RefreshPIDs()
    End Sub
    Private Sub RefreshPIDs()
        ' The guard covers activation before DeviceObj is assigned or after FormClosing has
        ' cleared it.
        If DeviceObj Is Nothing = False Then
            ' Each value is shown with two decimals, e.g. 3.5 shows as 3.50.
            txtPIDP1.Text = DeviceObj.PropBand1.ToString("F2")
            txtPIDI1.Text = DeviceObj.Integral1.ToString("F2")
            txtPIDD1.Text = DeviceObj.Derivative1.ToString("F2")

            txtPIDP2.Text = DeviceObj.PropBand2.ToString("F2")
            txtPIDI2.Text = DeviceObj.Integral2.ToString("F2")
            txtPIDD2.Text = DeviceObj.Derivative2.ToString("F2")
        End If
    End Sub

    Private Sub frmDiagnostics_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        cmbPIDSelection.SelectedIndex = 0
    End Sub

    Private Sub frmDiagnostics_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel is read and written back unchanged, so this handler never stops the close;
        ' clearing ComEvents detaches the TransmitMessage handler, and clearing DeviceObj drops
        ' the form's reference.
        Dim Cancel As Boolean = eventArgs.Cancel
        DeviceObj = Nothing
        ComEvents = Nothing

        eventArgs.Cancel = Cancel
    End Sub

    Private Sub lstCom_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lstCom.DoubleClick
        If MsgBox("Do you wich to clear the history?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            lstCom.Items.Clear()
        End If
    End Sub

    Private Sub tmrAutoTune_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrAutoTune.Tick
        ' Each tick polls the device, and until AutoTuneDone is true nothing happens and the timer
        ' keeps running.
        If DeviceObj.AutoTuneDone Then
            ' ReadBackPID runs before RefreshPIDs so that the boxes show the values read after
            ' tuning.
            DeviceObj.ReadBackPID()
            RefreshPIDs()

            tmrAutoTune.Enabled = False

            btnAutoTune.Enabled = True
        End If
    End Sub

    Private Sub txtPIDP1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPIDP1.Leave
        ' Empty or non-numeric text, on which CDbl throws, is ignored and the device keeps its
        ' value. A number goes to the device as soon as focus leaves the box.
        If IsNumeric(CType(sender, System.Windows.Forms.TextBox).Text) Then DeviceObj.PropBand1 = CDbl(CType(sender, System.Windows.Forms.TextBox).Text)
    End Sub

    ''' <summary>
    ''' Loop 2 follows the loop 1 rule, and a box is not rewritten from the device until the next
    ''' RefreshPIDs.
    ''' </summary>
    Private Sub txtPIDP2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPIDP2.Leave
        If IsNumeric(CType(sender, System.Windows.Forms.TextBox).Text) Then DeviceObj.PropBand2 = CDbl(CType(sender, System.Windows.Forms.TextBox).Text)
    End Sub
    Private Sub txtPIDD1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPIDD1.Leave
        If IsNumeric(CType(sender, System.Windows.Forms.TextBox).Text) Then DeviceObj.Derivative1 = CDbl(CType(sender, System.Windows.Forms.TextBox).Text)
    End Sub

    Private Sub txtPIDD2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPIDD2.Leave
        If IsNumeric(CType(sender, System.Windows.Forms.TextBox).Text) Then DeviceObj.Derivative2 = CDbl(CType(sender, System.Windows.Forms.TextBox).Text)
    End Sub
    Private Sub txtPIDI1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPIDI1.Leave
        If IsNumeric(CType(sender, System.Windows.Forms.TextBox).Text) Then DeviceObj.Integral1 = CDbl(CType(sender, System.Windows.Forms.TextBox).Text)
    End Sub

    Private Sub txtPIDI2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPIDI2.Leave
        If IsNumeric(CType(sender, System.Windows.Forms.TextBox).Text) Then DeviceObj.Integral2 = CDbl(CType(sender, System.Windows.Forms.TextBox).Text)
    End Sub

    Private Sub chkRawPowerMode_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkRawPowerMode.CheckedChanged

    End Sub

    Private Sub cmdReadAllRegisters_Click(sender As Object, e As EventArgs) Handles cmdReadAllRegisters.Click
        Dim iVal As Short

        ' The single register named in txtReadRegNum is read and shown first, then
        ' ReadAllRegisters runs on the whole device; the log lines bracket that call, and the last
        ' one names AppPath as where the data is stored.
        iVal = DeviceObj.modBus.ReadRegisterInt(CUShort(Val(txtReadRegNum.Text)))
        txtReadRegValue.Text = CStr(iVal)
        lstCom.Items.Insert(0, "Reading Registers")

        ReadAllRegisters(DeviceObj)
        lstCom.Items.Insert(0, "Done Reading Registers")
        lstCom.Items.Insert(0, "Data stored in" + AppPath)
    End Sub

End Class
