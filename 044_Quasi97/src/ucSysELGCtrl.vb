' Shows and edits the shield (ELG) bias settings. On load, the bias-mode list is filled according
' to feature bit 16, the current values are selected, and each control is linked to a property of
' _sys. The change handlers then write edits back into _sys. Every handler except the
' clamp-voltage one exits early while Localupdate is True. The default-ELG combo index and
' ShieldDefault are translated both ways so that ShieldDefault value 3 has no entry of its own.
Option Strict Off
Option Explicit On

Imports Quasi97.clsSystem
Imports x12core.modCompute

Public Class ucSysELGCtrl
    Inherits Quasi97.SysContainer
    ''' <summary>
    ''' While True, the change handlers do nothing, so code can set controls without writing those
    ''' values back into _sys.
    ''' </summary>
    Public Localupdate As Boolean
    Const ErrModID As String = "ucSysELGCtrl"

    Public Sub MyActivate()
        Dim temp As Boolean
        temp = True
        cmbDefELG.Enabled = temp
        ' Read mode can only be toggled while write mode is checked.
        chkReadMode.Enabled = temp And chkWriteMode.Checked
        chkWriteMode.Enabled = temp
    End Sub

    Private Sub chkAuxBiasOnInReadMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReadMode.CheckedChanged

        If Localupdate = True Then Exit Sub
        Try
            ' CShort turns True into -1 and False into 0.
            _sys.ShieldBiasOnInReadMode = CShort(DirectCast(sender, CheckBox).Checked)
        Catch ex As Exception
            ExceptionHandler("chkAuxBiasOnInReadMode_Click", ex, ErrModID)
        End Try

    End Sub

    Private Sub chkEnableAuxBias_CheckedChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWriteMode.CheckedChanged
        If Localupdate = True Then Exit Sub
        Try
            _sys.ShieldVoltEnable = DirectCast(sender, CheckBox).Checked
            ' Keeps read mode usable only while shield voltage is enabled.
            chkReadMode.Enabled = _sys.ShieldVoltEnable

        Catch ex As Exception
            ExceptionHandler("chkEnableAuxBias", ex, ErrModID)
        End Try
    End Sub

    Private Sub ucSysELGCtrl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cmbBiasMode.Items.Clear()
        ' The item order must match ShieldBiasMode, because SelectedIndex is set directly from it
        ' below. With the feature bit, each current entry is twice the value in the other list,
        ' for example 40 mA instead of 20 mA.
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

        cmbBiasMode.SelectedIndex = SysParams.ShieldBiasMode
        ' ShieldDefault values of 3 and above are shown one index lower, for example 4 selects
        ' index 3.
        If SysParams.ShieldDefault < 3 Then cmbDefELG.SelectedIndex = SysParams.ShieldDefault _
        Else cmbDefELG.SelectedIndex = SysParams.ShieldDefault - 1

        ' The clamp voltage can only be edited when feature bit 16 is off.
        txtClampV.Enabled = Not BarG3.CheckFeatureBit(16)
        txtClampV.Text = _sys(1).ToString("F3")

        ClsSystemBindingSource.DataSource = _sys
        addCTRLassociation(cmbBiasMode, "ShieldBiasMode", 0, Nothing)
        ' The trailing array passes the channel number to the indexed ShieldVolt property.
        addCTRLassociation(txtBias0, "ShieldVolt", 20, New Object() {CShort(0)})
        addCTRLassociation(txtBias1, "ShieldVolt", 20, New Object() {CShort(1)})
        addCTRLassociation(txtClampV, "ClampVoltage", 20, Nothing)
        addCTRLassociation(chkReadMode, "ShieldBiasOnInReadMode", False, Nothing)
        addCTRLassociation(chkWriteMode, "ShieldVoltEnable", False, Nothing)

        addCTRLassociation(cmbDefELG, "ShieldDefault", 1, Nothing)


    End Sub


    Private Sub cmbAuxBiasMode_SelectedIndexChanged(ByVal eventSender As System.Windows.Forms.ComboBox, ByVal eventArgs As System.EventArgs) Handles cmbBiasMode.SelectedIndexChanged
        If Localupdate = True Then Exit Sub
        Try
            ' Both bias fields are reread from _sys after the new mode is stored.
            _sys.ShieldBiasMode = CShort(cmbBiasMode.SelectedIndex)
            txtBias0.Text = _sys.ShieldVolt(0)
            txtBias1.Text = _sys.ShieldVolt(1)
            ' Index 1 is the "5 V" entry in both lists, so the label switches to millivolts.
            If SysParams.ShieldBiasMode = 1 Then
                lblELGBias_0.Text = "ELG Bias (mV)"
            Else
                lblELGBias_0.Text = "ELG Bias (mA)"
            End If
        Catch ex As Exception
            ExceptionHandler("cmbAuxBiasMode_Click", ex, ErrModID)
        End Try

    End Sub

    Private Sub cmbDefELG_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDefELG.SelectedIndexChanged
        If Localupdate = True Then Exit Sub
        Try
            ' Reverses the load mapping: index 3 is stored as 4, and index 2 stays 2.
            If cmbDefELG.SelectedIndex < 3 Then _
            _sys.ShieldDefault = CShort(cmbDefELG.SelectedIndex) _
            Else _sys.ShieldDefault = CShort(cmbDefELG.SelectedIndex + 1)

        Catch ex As Exception
            ExceptionHandler("cmbDefELG_Click", ex, ErrModID)
        End Try
    End Sub

    Private Sub txtELGBias_lostFocus(ByVal eventSender As System.Windows.Forms.TextBox, ByVal eventArgs As System.EventArgs) Handles txtBias0.LostFocus, txtBias1.LostFocus
        With eventSender
            Try
                ' The Tag of each text box holds its channel number.
                Dim channel As Integer = CInt(.Tag)
                ' Text that is not numeric is ignored. The box is then always rewritten from _sys,
                ' so any rejected input reverts to the stored value.
                If IsNumeric(.Text) = True Then _
            _sys.ShieldVolt(CShort(channel)) = CSng(myCDbl(.Text))
                .Text = _sys.ShieldVolt(CShort(channel))
            Catch ex As Exception
                ExceptionHandler("txtELGBias_LostFocus", ex, ErrModID)
            End Try
        End With
    End Sub

    Private Sub txtClampV_lostFocus(ByVal eventSender As System.Windows.Forms.TextBox, ByVal eventArgs As System.EventArgs) Handles txtClampV.LostFocus
        Dim value As Double = myCDbl(txtClampV.Text)
        Dim nm As String = "ELG Clamp Voltage"
        ' The value is stored only if ValidateItem accepts it against the BarG3 minimum and
        ' maximum. Otherwise nothing is written and the text stays as typed.
        If ValidateItem(value, nm, New Double() {BarG3.MinELGClampV, BarG3.MaxELGClampV}) = True Then _
        SysParams(1) = CSng(value)
    End Sub
End Class
