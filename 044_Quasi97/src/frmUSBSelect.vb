''' <summary>
''' A selection dialog: OK copies the selected lstDummy item, as text, into UserSelection and
''' closes, leaving UserSelection as it was when nothing is selected. Double-clicking the list takes
''' the same path, and DontAskNextTime is true unless the checkbox is unchecked.
''' </summary>
Friend Class frmUSBSelect
    Inherits System.Windows.Forms.Form
    Public UserSelection As String
    Public DontAskNextTime As Boolean
    Private Sub chkRemember_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRemember.CheckedChanged
        DontAskNextTime = (chkRemember.CheckState <> CheckState.Unchecked)
    End Sub
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        If lstDummy.SelectedIndex >= 0 Then UserSelection = CStr(lstDummy.SelectedItem)
        Me.Close()
    End Sub
    Private Sub lstDummy_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstDummy.DoubleClick
        cmdOK_Click(cmdOK, New System.EventArgs())
    End Sub
End Class
