''' <summary>
''' Asks which device to put in a slot: lstDevices holds "None" and then the supported devices;
''' dlgSelectDeviceResponse is the chosen device's index in that device list, -1 for None or Cancel.
''' </summary>
Friend Class dlgSelectDevice
    Inherits System.Windows.Forms.Form

    Friend WithEvents lstDevices As New System.Windows.Forms.ListBox
    Friend WithEvents cmdOK As New System.Windows.Forms.Button
    Friend WithEvents cmdCancel As New System.Windows.Forms.Button
    Public dlgSelectDeviceResponse As Integer = -1

    Public Sub New()
        Text = "Select Device"
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        ClientSize = New System.Drawing.Size(260, 230)
        lstDevices.SetBounds(8, 8, 244, 180)
        cmdOK.SetBounds(96, 196, 75, 25) : cmdOK.Text = "OK"
        cmdCancel.SetBounds(177, 196, 75, 25) : cmdCancel.Text = "Cancel"
        AcceptButton = cmdOK : CancelButton = cmdCancel
        Controls.AddRange(New System.Windows.Forms.Control() {lstDevices, cmdOK, cmdCancel})
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click, lstDevices.DoubleClick
        dlgSelectDeviceResponse = lstDevices.SelectedIndex - 1
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        dlgSelectDeviceResponse = -1
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
