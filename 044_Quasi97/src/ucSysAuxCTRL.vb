' Shows and edits the auxiliary bias settings: an enable switch, a read-mode switch, a bias mode,
' two per-channel bias values and a clamp voltage. On load it fills the mode list according to
' hardware feature bit 16, selects the stored mode and registers each control with its parameter
' name, default and channel. Each handler writes user input back to the shared _sys or SysParams
' objects. Setting Localupdate to True lets code change the controls without those handlers
' writing back.
Option Explicit On

Imports NLog
Imports Quasi97.modMain
Public Class ucSysAuxCTRL
    Private Const ErrModID As String = "ucSysELGCtrl"
    ''' <summary>
    ''' While True, the checkbox and mode-list handlers exit at once, so values pushed in by code
    ''' are not stored again.
    ''' </summary>
    Public Localupdate As Boolean 'Local flag for update

    Private Sub chkEnableAuxBias_CheckedChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles chkWriteMode.CheckedChanged
        'If being updated by the program exit.
        '  -- Setup to update in code so enable will be valid before checking value for this CB
        If Localupdate Then Exit Sub

        Try
            _sys.AuxBiasEnable = DirectCast(eventSender, CheckBox).Checked
            ' Read-mode bias can only be changed while aux bias is enabled.
            chkReadMode.Enabled = _sys.AuxBiasEnable
        Catch ex As Exception
            ExceptionHandler("chkEnableAuxBias", ex, ErrModID)
        End Try
    End Sub

    Private Sub chkAuxBiasOnInReadMode_Click(sender As Object, e As System.EventArgs) Handles chkReadMode.Click
        'If being updated by the program exit.
        If Localupdate Then Exit Sub

        Try
            _sys.AuxBiasOnInReadMode = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            ExceptionHandler("chkAuxBiasOnInReadMode_Click", ex, ErrModID)
        End Try
    End Sub

    Private Sub txtAuxBias_lostFocus(eventSender As System.Windows.Forms.TextBox, eventArgs As System.EventArgs) _
            Handles Bias1.LostFocus, Bias0.LostFocus

        With eventSender
            ' Bias1 maps to channel 1 and anything else to 0; the value serves both as DAC channel
            ' and as current index.
            Dim Channel As Integer = If(eventSender Is Bias1, 1, 0)
            Try
                If IsNumeric(.Text) Then
                    Dim newval As Double = myCDbl(.Text)
                    ' The allowed range is symmetric, ±AuxBiasMaxVal for this channel under the
                    ' current bias mode. Non-numeric text skips the store entirely.
                    If ValidateItem(newval, "2xBar G2: Aux Bias",
                                    {-BarG3.AuxBiasMaxVal(CType(0 + Channel, cls2xBarG3.eDACCHAN), _sys.AuxBiasMode),
                                     BarG3.AuxBiasMaxVal(CType(0 + Channel, cls2xBarG3.eDACCHAN), _sys.AuxBiasMode)}) Then
                        _sys.AuxBiasCurrent(CShort(Channel)) = CSng(newval)
                    Else
                        'set param value to this point
                        _sys.AuxBiasCurrent(CShort(Channel)) = CSng(newval)
                    End If
                End If
                ' Rewriting the text from the stored Single shows the value actually kept, and
                ' reverts non-numeric input.
                .Text = CStr(_sys.AuxBiasCurrent(CShort(Channel))) 'resync to param
            Catch ex As Exception
                ExceptionHandler("txtAuxBias_LostFocus", ex, ErrModID)
            End Try
        End With
    End Sub

    Private Sub ucSysAuxCTRL_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        cmbBiasMode.Items.Clear()
        If BarG3.CheckFeatureBit(16) Then
            cmbBiasMode.Items.Add("40 mA")
            cmbBiasMode.Items.Add("5 V")
            cmbBiasMode.Items.Add("100 mA")
            cmbBiasMode.Items.Add("10 mA")
            cmbBiasMode.Items.Add("4 mA")
        Else
            cmbBiasMode.Items.Add("20 mA")
            cmbBiasMode.Items.Add("5 V")
            cmbBiasMode.Items.Add("50 mA")
            cmbBiasMode.Items.Add("5 mA")
            cmbBiasMode.Items.Add("2 mA")
        End If

        ' This assignment raises SelectedIndexChanged, whose handler stores the mode and refreshes
        ' both bias fields.
        cmbBiasMode.SelectedIndex = SysParams.AuxBiasMode
        ' The clamp voltage is editable only on hardware without feature bit 16.
        ClampV.Enabled = Not (BarG3.CheckFeatureBit(16))
        ClampV.Text = SysParams.ClampVoltage.ToString("F3")

        addCTRLassociation(cmbBiasMode, "AuxBiasMode", CStr(0), Nothing)
        ' The last argument is the channel index for the per-channel AuxBiasCurrent value.
        addCTRLassociation(Bias0, "AuxBiasCurrent", CStr(1), 0S)
        addCTRLassociation(Bias1, "AuxBiasCurrent", CStr(1), 1S)
        addCTRLassociation(ClampV, "ClampVoltage", CStr(5), Nothing)
        addCTRLassociation(chkReadMode, "AuxBiasOnInReadMode", CStr(False), Nothing)
        addCTRLassociation(chkWriteMode, "AuxBiasEnable", CStr(False), Nothing)

        ClsSystemBindingSource.DataSource = _sys

    End Sub

    Private Sub cmbAuxBiasMode_SelectedIndexChanged(eventSender As System.Windows.Forms.ComboBox, eventArgs As System.EventArgs) _
        Handles cmbBiasMode.SelectedIndexChanged

        'If being updated by the program exit.
        If Localupdate Then Exit Sub

        Try
            _sys.AuxBiasMode = CShort(cmbBiasMode.SelectedIndex)
            ' Values are reread after the mode change so the fields match what _sys reports for
            ' the new mode.
            Bias0.Text = CStr(_sys.AuxBiasCurrent(0))
            Bias1.Text = CStr(_sys.AuxBiasCurrent(1))

            ' Mode 1 is the "5 V" range, so values are labelled in mV; every other mode is a
            ' current range.
            If SysParams.AuxBiasMode = 1 Then
                lblAuxBias_0.Text = "Aux Bias (mV)"
            Else
                lblAuxBias_0.Text = "Aux Bias (mA)"
            End If
        Catch ex As Exception
            ExceptionHandler("cmbAuxBiasMode_Click", ex, ErrModID)
        End Try
    End Sub

    Private Sub txtAuxClamp_lostFocus(eventSender As System.Windows.Forms.TextBox, eventArgs As System.EventArgs) _
        Handles ClampV.LostFocus

        Dim newval As Double = myCDbl(ClampV.Text)
        ' Out-of-range input leaves SysParams unchanged, and the text is not resynced here.
        If ValidateItem(newval, "Aux Clamp Voltage", {BarG3.MinELGClampV, BarG3.MaxELGClampV}) Then
            SysParams.ClampVoltage = CSng(newval)
        End If

    End Sub


End Class
