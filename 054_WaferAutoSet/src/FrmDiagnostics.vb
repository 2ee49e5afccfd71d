''' <summary>
''' Lets the user set the splitter's field angle offset by hand and read it back. The button handler
''' accepts only numeric text whose absolute value is at most 360; for example both -30 and 30 pass
''' and 400 fails. It stores the negated entry as QpsSplitLink.OffsetXYAngle and re-applies the
''' field angle just read, so the splitter runs with the new offset. It then reads the offset angle
''' back and shows its X part negated to two decimals. The second button only does that read-back
''' and display, using the shared QpsSplitLink link.
''' </summary>
Public Class FrmDiagnostics

    Private Sub BtnSetFieldAngleOffset_Click(sender As Object, e As System.EventArgs) Handles BtnSetFieldAngleOffset.Click
        Dim fldangleX As Single = 0
        Dim fldAngleY As Single = 0
        Dim fldOffsetX As Single = 0
        Dim fldOffsetY As Single = 0
        Dim val As Single = 0


        If IsNumeric(TxtBxFieldAngleOffset.Text) Then
            val = Math.Abs(CSng(TxtBxFieldAngleOffset.Text))
            If val >= 0 And val <= 360 Then
                QpsSplitLink.GetFieldAngle(fldangleX, fldAngleY)
                QpsSplitLink.OffsetXYAngle = -1 * Single.Parse(TxtBxFieldAngleOffset.Text)
                ' Call SetFieldAngleOffsetEvent
                QpsSplitLink.SetFieldAngle(fldangleX, fldAngleY)
                QpsSplitLink.GetFieldAngle(fldangleX, fldAngleY)
                QpsSplitLink.GetOffsetAngle(fldOffsetX, fldOffsetY)
                TxtBxFieldAngleOffset2.Text = (-1 * fldOffsetX).ToString("F2")
            Else
                MsgBox("Abs Value has to be in range 0 - 360", MsgBoxStyle.Information)
            End If
        Else
            MsgBox("Value is not Numeric", MsgBoxStyle.Information)
        End If
        Math.Abs(22)
    End Sub

    Private Sub BtnGetCurrentValue_Click(sender As Object, e As System.EventArgs) Handles BtnGetCurrentValue.Click
        Dim fldOffsetX As Single = 0
        Dim fldOffsetY As Single = 0

        QpsSplitLink.GetOffsetAngle(fldOffsetX, fldOffsetY)
        TxtBxFieldAngleOffset2.Text = (-1 * fldOffsetX).ToString("F2")
    End Sub
End Class
