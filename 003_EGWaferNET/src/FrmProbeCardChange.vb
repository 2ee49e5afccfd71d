''' <summary>
''' Passes operator-entered X and Y probe card offsets to objWaferDesc, then confirms the change
''' with a message box.
''' </summary>
Public Class FrmProbeCardChange

    Private Sub BtnApplyOffsetCorrection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnApplyOffsetCorrection.Click
        ' CSng throws on empty or non-numeric text, so the confirmation appears only after both
        ' offsets parse.
        objWaferDesc.ChangeProbeCardOffset(CSng(TxtBxXOffset.Text), CSng(TxtBxYOffset.Text))
        MessageBox.Show("Probe Card Offsets Changed", "Probe Card Offset Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End Sub

End Class
