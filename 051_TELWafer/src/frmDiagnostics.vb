''' <summary>
''' The driver's diagnostics window (Driver.ShowDiagnostics, frmMain's Diagnostics menu). Its callers
''' only show, bring to front and close it.
''' </summary>
Public Class frmDiagnostics
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        Me.Text = "Diagnostics"
        Me.ClientSize = New System.Drawing.Size(400, 300)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    End Sub
End Class
