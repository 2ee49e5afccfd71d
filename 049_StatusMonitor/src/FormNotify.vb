' Holds a notification form whose button sets the shared m_ReactivateDoor flag.
Imports System.Windows.Forms

Public Class FormNotify
    Private Sub BtnDoor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDoor.Click
        m_ReactivateDoor = True

    End Sub

End Class
