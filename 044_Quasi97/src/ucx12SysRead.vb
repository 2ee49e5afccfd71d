' Settings panel that shows and edits the read-bias fields of the shared _sys object: bias range,
' bias mode, clamp and maximum bias, default bias, bias in write mode and a three-bit reader mask.
' Load fills the controls from _sys, registers the text boxes with addCTRLassociation and the
' validator, and only at the end sets formLoaded. Every change handler that writes to _sys returns
' early until then, so filling the controls does not write values back. After load, each handler
' copies its control's value into _sys.
Option Strict Off
Option Explicit On

Public Class ucx12SysRead
    Inherits SysContainer

    Private Const ErrModID As String = "ucx12SysRead"

    Dim formLoaded As Boolean = False

    Public Sub New()
        InitializeComponent()

    End Sub

    Private Sub cmbAuxBiasMode_SelectedIndexChanged(ByVal eventSender As System.Windows.Forms.ComboBox, ByVal eventArgs As System.EventArgs) Handles cmbBiasRange.SelectedIndexChanged
        Try

            If formLoaded = False Then Exit Sub

            ' cmbBiasRange_SelectedIndexChanged also handles this event and stores the same index.
            _sys.ReadBiasMode = cmbBiasRange.SelectedIndex
            txtBias.Text = _sys.DefaultReadBiasCh1

            ' The index follows the item order filled in Load, so picking "5000 mV" (index 1)
            ' gives the mV caption and any other range gives mA.
            If SysParams.ReadBiasMode = 1 Then
                lblBiasCap.Text = "Bias (mV)"
            Else
                lblBiasCap.Text = "Bias (mA)"
            End If
        Catch ex As Exception
            ExceptionHandler("cmbAuxBiasMode_Click", ex, ErrModID)
        End Try
    End Sub

    Private Sub cmbBiasMode_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) _
        Handles cmbVbias.SelectedIndexChanged


        If formLoaded = False Then Exit Sub

        ' Leaves SysParams.BiasMode untouched when the selection already matches it.
        If SysParams.BiasMode = cmbVbias.SelectedIndex Then Exit Sub

        'Handle Rev 2 case
        If cmbVbias.SelectedIndex = 2 And TConfig Is HSABuffBrd Then
            Call gUserMsgBox("VBias Step only available in HSA/HDA configuration.",
                MsgBoxStyle.Information, "Quasi 97", 0)
            cmbVbias.SelectedIndex = _sys.BiasMode
        Else
            _sys.BiasMode = cmbVbias.SelectedIndex
        End If
        txtVIBias.Text = SysParams.VIBias

    End Sub

    Private Sub uc2xRead_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Clearing first keeps the items from being added twice. Their order sets the
            ' ReadBiasMode index: 0 is 10 mA, 1 is 5000 mV, 2 is 20 mA, 3 is 4 mA and 4 is 2 mA.
            cmbBiasRange.Items.Clear()
            cmbBiasRange.Items.Add("10 mA")
            cmbBiasRange.Items.Add("5000 mV")
            cmbBiasRange.Items.Add("20 mA")
            cmbBiasRange.Items.Add("4 mA")
            cmbBiasRange.Items.Add("2 mA")

            Call addCTRLassociation(txtClampVoltage, "ClampVoltage", 2, Nothing)
            Call addCTRLassociation(txtMaxBias, "MaximumBiasCurrent", 20, Nothing)
            Call addCTRLassociation(txtVIBias, "VIBias", 0.1, Nothing)
            Call addCTRLassociation(txtBias, "DefaultReadBiasCh1", 100, Nothing)
            Call addCTRLassociation(cmbVbias, "BiasMode", 1, Nothing)
            Call addCTRLassociation(chkBiasOnInWrite, "BiasOnInWriteMode", False, Nothing)

            ClsSystemBindingSource.DataSource = _sys

            AddHandler txtClampVoltage.Validating, AddressOf TextBoxDataValidator
            AddHandler txtMaxBias.Validating, AddressOf TextBoxDataValidator
            AddHandler txtVIBias.Validating, AddressOf TextBoxDataValidator
            AddHandler txtBias.Validating, AddressOf TextBoxDataValidator
            cmbVbias.SelectedIndex = _sys.BiasMode

            ' The check box is read from SysVolatileNull, while its handler writes
            ' _sys.BiasOnInWriteMode.
            With _sys.SysVolatileNull
                chkBiasOnInWrite.Checked = .BiasOnInWriteMode
            End With
            cmbBiasRange.SelectedIndex = _sys.ReadBiasMode

            txtVIBias.Text = _sys.VIBias
            txtBias.Text = _sys.DefaultReadBiasCh1

            Dim ckboxReader As New List(Of CheckBox)({chkRA, chkRB, chkRC})
            ' Bit c of ReaderMap drives check box c. For example, ReaderMap 5 (binary 101) checks
            ' chkRA and chkRC and clears chkRB.
            For c As Integer = 0 To ckboxReader.Count - 1
                ckboxReader(c).Checked = If(_sys.ReaderMap And (1 << c), True, False)
            Next

        Catch ex As Exception
            ExceptionHandler(ex)
        Finally
            ' This runs in Finally, so the handlers become active even if loading threw.
            formLoaded = True
        End Try
    End Sub

    Private Sub txtMaxBias_lostFocus(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtMaxBias.LostFocus
        txtBias.Text = _sys.DefaultReadBiasCh1
    End Sub

    Private Sub txtBiasCurrentCh1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBias.Validated
        ' Without dual-channel tooling, channel 2 takes the same default bias as channel 1.
        If Not TConfig.Feat.DualChannelTooling Then
            _sys.DefaultReadBiasCh2 = myCDbl(txtBias.Text)
        End If

        Exit Sub
    End Sub

    Private Sub chkBiasOnInWrite_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
        Handles chkBiasOnInWrite.CheckedChanged
        If formLoaded = False Then Exit Sub

        _sys.BiasOnInWriteMode = chkBiasOnInWrite.Checked

    End Sub
    Private Sub cmbVbias_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbVbias.SelectedIndexChanged
        If formLoaded = False Then Exit Sub

        _sys.BiasMode = cmbVbias.SelectedIndex
    End Sub


    Private Sub cmbBiasRange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBiasRange.SelectedIndexChanged
        If formLoaded = False Then Exit Sub

        _sys.ReadBiasMode = cmbBiasRange.SelectedIndex

    End Sub

    Private Sub chkRA_CheckedChanged(sender As Object, e As EventArgs) Handles chkRA.CheckedChanged, chkRB.CheckedChanged, chkRC.CheckedChanged
        ' The sender's position in the array gives its bit: chkRA is 0, chkRB is 1 and chkRC is 2.
        Dim r = Array.IndexOf(New CheckBox() {chkRA, chkRB, chkRC}, sender)
        If formLoaded = False Then Exit Sub
        If DirectCast(sender, CheckBox).Checked Then
            _sys.ReaderMap = _sys.ReaderMap Or (1 << r)
        Else
            ' Clears only that bit. For example, unchecking chkRB when ReaderMap is 7 leaves 7 And
            ' Not 2 = 5.
            _sys.ReaderMap = _sys.ReaderMap And Not (1 << r)
        End If
    End Sub

End Class
