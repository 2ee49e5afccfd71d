''' <summary>
''' The angle dial ("HighField Angle Dial"): the magnet angle of OwnerDevice as a needle on a dial
''' and as a number, greyed while the angle is not valid (no health checks running). With "Show
''' magnet angle form" set, a change of angle brings the dial up.
''' </summary>
Public Class frmMagnetPos
    Inherits System.Windows.Forms.Form

    Public WithEvents OwnerDevice As clsHighFieldParameters
    Private WithEvents picDial As New PictureBox With {.Dock = DockStyle.Fill, .BackColor = Color.White}
    Private lblAngle As New Label With {.Dock = DockStyle.Bottom, .TextAlign = ContentAlignment.MiddleCenter, .Height = 24}

    Public Sub New()
        Text = "HighField Angle Dial"
        ClientSize = New Size(220, 244)
        Controls.Add(picDial)
        Controls.Add(lblAngle)
    End Sub

    Private Sub ShowAngle()
        If OwnerDevice Is Nothing Then Exit Sub
        lblAngle.Text = OwnerDevice.MagnetAngle.ToString("F1") & " deg"
        lblAngle.Enabled = OwnerDevice.MagnetAngleValid
        picDial.Invalidate()
    End Sub

    Private Sub frmMagnetPos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ShowAngle()
    End Sub

    Private Sub OwnerDevice_MagnetAngleChanged(ByRef angle As Single) Handles OwnerDevice.MagnetAngleChanged
        If OwnerDevice.ShowMagnetAngle And Not Visible Then Show()
        ShowAngle()
    End Sub

    ''' <summary>
    ''' The point at radius r and angle deg around c: 0 degrees points right, 90 up.
    ''' </summary>
    Private Function DialPoint(ByVal c As PointF, ByVal r As Single, ByVal deg As Single) As PointF
        Return New PointF(c.X + r * Math.Cos(deg * Math.PI / 180), c.Y - r * Math.Sin(deg * Math.PI / 180))
    End Function

    Private Sub picDial_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles picDial.Paint
        Dim r As Single = Math.Min(picDial.Width, picDial.Height) / 2 - 8
        Dim c As New PointF(picDial.Width / 2, picDial.Height / 2)
        Dim ink As Color = IIf(OwnerDevice IsNot Nothing AndAlso OwnerDevice.MagnetAngleValid, Color.Black, Color.Gray)
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Using p As New Pen(ink, 2)
            e.Graphics.DrawEllipse(p, c.X - r, c.Y - r, 2 * r, 2 * r)
            For t As Integer = 0 To 330 Step 30
                e.Graphics.DrawLine(p, DialPoint(c, 0.9F * r, t), DialPoint(c, r, t))
            Next
            If OwnerDevice IsNot Nothing Then
                p.Color = IIf(OwnerDevice.MagnetAngleValid, Color.Red, Color.Gray)
                e.Graphics.DrawLine(p, c, DialPoint(c, 0.85F * r, OwnerDevice.MagnetAngle))
            End If
        End Using
    End Sub
End Class
