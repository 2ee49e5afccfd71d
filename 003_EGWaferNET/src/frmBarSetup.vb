''' <summary>
''' Broken-bar setup, opened by frmMain when broken-bar mode is turned on: shows the bar as the
''' prober holds it (set point 1, slider count and pitches, taught with frmMain's set-point buttons).
''' </summary>
Public Class frmBarSetup
    Inherits System.Windows.Forms.Form

    Private lblBar As System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()
        lblBar = New System.Windows.Forms.Label
        lblBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Text = "Broken Bar Setup"
        Me.ClientSize = New System.Drawing.Size(300, 110)
        Me.Controls.Add(lblBar)
    End Sub

    Private Sub frmBarSetup_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        With objProber
            lblBar.Text = "Set point 1: X=" & .BarSetPt1X & ", Y=" & .BarSetPt1Y & vbCrLf & _
                "Sliders: " & .BrokenBarNumSliders & vbCrLf & _
                "Slider pitch: X=" & .BrokenBarXPitch & ", Y=" & .BrokenBarYPitch & vbCrLf & _
                "Arc: " & .BrokenBarArc & ", radius " & .BrokenBarRadius
        End With
    End Sub
End Class
