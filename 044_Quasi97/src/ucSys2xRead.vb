''' <summary>
''' System settings of the two read channels of a 2x bar tester: maximum bias, bias mode and the
''' default read bias of each channel, bound to clsSystem.
''' </summary>
Public Class ucSys2xRead
    Const errModID As String = "ucSys2xRead"

    Private Sub uc2xRead_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        addCTRLassociation(txtMaxBias, "MaximumBiasCurrent", 20, Nothing)
        addCTRLassociation(txtBiasCurrentCh1, "DefaultReadBiasCh1", 100, Nothing)
        addCTRLassociation(txtBiasCurrentCh2, "DefaultReadBiasCh2", 100, Nothing)
        addCTRLassociation(cmbBiasMode, "BiasMode", 1, Nothing)

        ClsSystemBindingSource.DataSource = _sys

        AddHandler txtMaxBias.Validating, AddressOf TextBoxDataValidator
        AddHandler txtBiasCurrentCh1.Validating, AddressOf TextBoxDataValidator
        AddHandler txtBiasCurrentCh2.Validating, AddressOf TextBoxDataValidator

        chkBiasOnInWrite.Checked = _sys.SysVolatileNull.BiasOnInWriteMode
        cmbBiasMode.SelectedIndex = _sys.BiasMode
    End Sub

    Private Sub cmbBiasMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBiasMode.SelectedIndexChanged
        If _sys IsNot Nothing AndAlso cmbBiasMode.SelectedIndex >= 0 AndAlso _sys.BiasMode <> cmbBiasMode.SelectedIndex Then
            _sys.BiasMode = cmbBiasMode.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' A maximum bias change may clip the default biases, so they are shown again.
    ''' </summary>
    Private Sub txtMaxBias_LostFocus(sender As Object, e As EventArgs) Handles txtMaxBias.LostFocus
        txtBiasCurrentCh1.Text = _sys.DefaultReadBiasCh1
        txtBiasCurrentCh2.Text = _sys.DefaultReadBiasCh2
    End Sub

    Private Sub chkBiasOnInWrite_CheckedChanged(sender As Object, e As EventArgs) Handles chkBiasOnInWrite.CheckedChanged
        If _sys IsNot Nothing Then _sys.SysVolatileNull.BiasOnInWriteMode = chkBiasOnInWrite.Checked
    End Sub
End Class
