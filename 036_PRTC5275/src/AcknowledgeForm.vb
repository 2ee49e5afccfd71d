''' <summary>
''' The notice the operator acknowledges when this driver is chosen (Preamp.Initialize2 shows it
''' modally); it holds the host's parameters and, once closed, the chip it was shown for.
''' </summary>
Public Class AcknowledgeForm
    Inherits System.Windows.Forms.Form
    Public qc As Object
    Public sys As Object
    Public MyPreamp As String = ""

    Public Sub New()
        Text = "PRTC5275"
        Dim ok As New System.Windows.Forms.Button With {.Text = "OK", .DialogResult = System.Windows.Forms.DialogResult.OK, .Dock = System.Windows.Forms.DockStyle.Bottom}
        Controls.Add(New System.Windows.Forms.Label With {.Text = "Preamp PRTC5275 selected.", .Dock = System.Windows.Forms.DockStyle.Fill})
        Controls.Add(ok)
        AcceptButton = ok
    End Sub
End Class
