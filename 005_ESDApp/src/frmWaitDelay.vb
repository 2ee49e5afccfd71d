Friend Class frmWaitDelay
    Private Sub cmdAbort_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAbort.Click
        ' Without the shared application object there is no abort flag to set, so the click is
        ' ignored and the dialog stays open.
        If qst Is Nothing Then
            Exit Sub
        End If

        qst.QuasiParameters.AbortTest = True
        UserIsReady = True
        Me.Close()
    End Sub


	Private Sub cmdContinue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdContinue.Click
		' Non-numeric text or a value outside the Short range is reported and the dialog stays
		' open for correction; untouched input returns the -1 written on load.
		Try
			UserChangedDelay = CShort(txtDelay.Text)
		Catch ex As Exception
			MsgBox("The delay must be a whole number from -32768 to 32767.", MsgBoxStyle.Exclamation)
			txtDelay.Focus()
			Exit Sub
		End Try
		UserIsReady = True
		Me.Close()
	End Sub

    Private Sub frmWaitDelay_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        UserIsReady = False
        txtDelay.Text = CStr(-1)
    End Sub

    Private Sub frmWaitDelay_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing by any route, including the title bar, marks the user ready.
        UserIsReady = True
    End Sub

End Class
