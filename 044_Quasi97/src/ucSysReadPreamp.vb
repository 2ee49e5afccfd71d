''' <summary>
''' User-control page for preamp read-bias settings. Load binds the system object, attaches
''' validators and fills each control from the stored values. The change handlers then write edits
''' back into SysParams or into the current HSA preamp. The AC test-bias controls are enabled
''' according to the configuration's AC-bias capability and the preamp's current mode, and they show
''' the preamp's voltage and current limits.
''' </summary>
Public Class ucSysReadPreamp
    Const errModID As String = "ucSysReadPreamp"

    Private Sub txtBiasCurrentCh1_Validated(sender As Object, e As EventArgs) Handles txtBiasCurrentCh1.Validated
        ' On single-channel tooling, the Ch1 entry is copied into the Ch2 default as well.
        If TConfig.Feat.DualChannelTooling = False Then
            SysParams.SysVolatileNull.DefaultReadBiasCh2 = CSng(myCDbl(txtBiasCurrentCh1.Text))
        End If
    End Sub

    Private Sub cmbBiasMode_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBiasMode.SelectedIndexChanged
        ' This guard also stops the revert on the next line from looping, because the re-fired
        ' event then finds the indices equal.
        If SysParams.BiasMode <> cmbBiasMode.SelectedIndex Then
            ' Index 2 is the VBias Step mode, which is accepted only when the active configuration
            ' is the HSA buffer board.
            If cmbBiasMode.SelectedIndex = 2 And TConfig IsNot HSABuffBrd Then
                gUserMsgBox("VBias Step only available in HSA/HDA configuration.", MsgBoxStyle.Information, "Quasi 97", 0)
                cmbBiasMode.SelectedIndex = SysParams.BiasMode
            Else
                SysParams.BiasMode = cmbBiasMode.SelectedIndex
            End If
            ' The VIBias box is refreshed from SysParams after either outcome.
            txtVIBias.Text = SysParams.VIBias
        End If
    End Sub

    Private Sub txtMaxBias_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMaxBias.LostFocus
        ' The Ch1 box is reloaded from SysParams, so it shows the stored value after a
        ' maximum-bias edit.
        txtBiasCurrentCh1.Text = SysParams.DefaultReadBiasCh1
    End Sub

    Private Sub uc2xRead_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        addCTRLassociation(txtMaxBias, "MaximumBiasCurrent", 20, Nothing)
        addCTRLassociation(txtVIBias, "VIBias", 0.1, Nothing)
        addCTRLassociation(txtBiasCurrentCh1, "DefaultReadBiasCh1", 100, Nothing)
        addCTRLassociation(cmbBiasMode, "BiasMode", 1, Nothing)
        addCTRLassociation(chkBiasOnInWrite, "BiasOnInWriteMode", False, Nothing)

        ' Binding is set before the controls are filled, so the later assignments read from the
        ' same _sys object.
        ClsSystemBindingSource.DataSource = _sys

        AddHandler txtMaxBias.Validating, AddressOf TextBoxDataValidator
        AddHandler txtVIBias.Validating, AddressOf TextBoxDataValidator
        AddHandler txtBiasCurrentCh1.Validating, AddressOf TextBoxDataValidator

        With _sys.SysVolatileNull
            Me.chkBiasOnInWrite.Checked = .BiasOnInWriteMode
        End With

        cmbBEMode.SelectedIndex = _sys.BEMethod
        ' Setting this fires cmbBiasMode_SelectedIndexChanged, but the values already match, so
        ' nothing is written back.
        cmbBiasMode.SelectedIndex = _sys.BiasMode
        txtVIBias.Text = _sys.VIBias
        txtBiasCurrentCh1.Text = _sys.DefaultReadBiasCh1

        ShowACTestBias()

    End Sub

    Private Sub ShowACTestBias()
        Dim ACBiasControlsCapable As Boolean = TConfig.ACBiasControlsCapable()

        cmbACTestBiasMode.Enabled = ACBiasControlsCapable
        txtACBias.Enabled = HSABuffBrd._curPreamp.ACTestBiasMode

        txtACBias.Text = SysParams.ACTestBias

        Dim nMaxACBHVi As Double
        Dim nMinACBHVi As Double
        Dim nMaxACBHVv As Double
        Dim nMinACBHVv As Double

        ' Both calls fill their limit pairs through the arguments, one for current mode and one
        ' for voltage mode.
        HSABuffBrd._curPreamp.GetACBiasVars(nMinACBHVi, nMaxACBHVi, 0, clsPreampHSA.ACBIASMODE.bmACcurrent)
        HSABuffBrd._curPreamp.GetACBiasVars(nMinACBHVv, nMaxACBHVv, 0, clsPreampHSA.ACBIASMODE.bmACVoltage)

        If HSABuffBrd._curPreamp.ACTestBiasMode Then
            ' Index 1 stands for AC test-bias mode on and index 0 for off, matching the conversion
            ' in cmbACTestBiasMode_SelectedIndexChanged.
            cmbACTestBiasMode.SelectedIndex = 1
        Else
            cmbACTestBiasMode.SelectedIndex = 0
        End If

        If (ACBiasControlsCapable) Then
            ' Voltage limits show one decimal and current limits three, and "#" drops a leading
            ' zero, so 2.5 shows as "2.5" and 0.5 as ".5".
            lblxBHVBiasLimits.Text = "V: " & Format(nMinACBHVv, "#.0") & " < nBHVBias < " & Format(nMaxACBHVv, "#.0") & " or I: " & Format(nMinACBHVi, "#.000") & " < nBHVBias < " & Format(nMaxACBHVi, "#.000")
        Else
            lblxBHVBiasLimits.Text = ""
        End If
    End Sub

    Private Sub cmbACTestBiasMode_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbACTestBiasMode.SelectedIndexChanged
        Try
            ' The combo index becomes the preamp's mode, and the AC bias box is enabled only when
            ' that mode is on.
            HSABuffBrd._curPreamp.ACTestBiasMode = CByte(cmbACTestBiasMode.SelectedIndex)
            txtACBias.Enabled = HSABuffBrd._curPreamp.ACTestBiasMode

            SysParams.ACTestBias = SysParams.ACTestBias
            txtACBias.Text = SysParams.ACTestBias

            ' After a mode change, the default Ch1 read bias is sent to the preamp IC again.
            HSABuffBrd.PreampIC.ReadBias = SysParams.SysVolatileNull.DefaultReadBiasCh1
        Catch ex As Exception
            ExceptionHandler("cmbACTestBiasMode_Click", ex, errModID)
        End Try
    End Sub

    Private Sub txtACBias_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If IsNumeric(txtACBias.Text) Then
            ' Non-numeric input is ignored, and the following line restores the stored value into
            ' the box.
            SysParams.ACTestBias = CDbl(txtACBias.Text)
        End If

        txtACBias.Text = SysParams.ACTestBias

        ' The limits label is shown only while the AC bias box has focus.
        lblxBHVBiasLimits.Visible = False
    End Sub

    Private Sub txtACBias_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        lblxBHVBiasLimits.Visible = True
    End Sub

    Private Sub chkBiasOnInWrite_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBiasOnInWrite.CheckedChanged
        _sys.SysVolatileNull.BiasOnInWriteMode = chkBiasOnInWrite.Checked
    End Sub

    Private Sub cmbBEMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBEMode.SelectedIndexChanged
        SysParams.BEMethod = cmbBEMode.SelectedIndex

        ' Validation runs after the new method is stored, so it checks the updated selection.
        SysParams.ValidateBESettings()
    End Sub
End Class
