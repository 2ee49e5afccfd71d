''' <summary>
''' Lets the user turn the field-angle option on or off, writing it straight to the shared
''' SetFieldAngle flag. Get Params shows the prober's current part angle to two decimals, and Save
''' writes the INI file and reads it back.
''' </summary>
Public Class FrmUserMenu

    Private Sub ChkBxFieldAngle_CheckedChanged(sender As Object, e As EventArgs) Handles ChkBxFieldAngle.CheckedChanged
        SetFieldAngle = ChkBxFieldAngle.Checked
    End Sub

    Private Sub FrmUserMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ChkBxFieldAngle.Checked = SetFieldAngle
    End Sub

    Private Sub BtnGetParams_Click(sender As Object, e As EventArgs) Handles BtnGetParams.Click
        TxtBxFieldAngleOffset.Text = WaferProberLink.ProberLink.PartAngle.ToString("F2")
    End Sub

    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        StoreParameters()
        RestoreParameters()
    End Sub
End Class
