''' <summary>
''' Progress window shown while clsWaferDesc.MigratetoNewDataFormat converts the old die maps.
''' </summary>
Public Class frmMigrate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public, so code outside the form can set the bar's value; its range stays at the WinForms
    ''' default of 0 to 100 unless changed.
    ''' </summary>
    Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

    Public Sub New()
        MyBase.New()
        ProgressBar1 = New System.Windows.Forms.ProgressBar
        ProgressBar1.Location = New System.Drawing.Point(12, 40)
        ' From x 12, a 360-wide bar ends at 372, leaving a 12-pixel margin inside the 384-wide
        ' client area set below.
        ProgressBar1.Size = New System.Drawing.Size(360, 23)
        Me.Text = "Converting die maps"
        Me.ClientSize = New System.Drawing.Size(384, 80)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        ' Without this, the bar is never shown on the form.
        Me.Controls.Add(ProgressBar1)
    End Sub
End Class
