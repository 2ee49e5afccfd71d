''' <summary>
''' A framed group whose header label (first control of grpMain) folds the group down to the header
''' and opens it again; the header text starts with "-" when open and "+" when folded.
''' </summary>
Public Class ucCollapsibleGroupBox

    Private _Collapsed As Boolean
    Private ExpandedHeight As Integer

    Public Property Collapsed As Boolean
        Get
            Return _Collapsed
        End Get
        Set(value As Boolean)
            If value = _Collapsed Then Exit Property
            _Collapsed = value
            If value Then
                ExpandedHeight = Me.Height
                Me.Height = lblHeader.Bottom + lblHeader.Margin.Bottom + 2
            Else
                Me.Height = ExpandedHeight
            End If
            If lblHeader.Text.Length > 0 Then
                lblHeader.Text = If(value, "+", "-") & lblHeader.Text.Substring(1)
            End If
        End Set
    End Property

    Private Sub lblHeader_Click(sender As Object, e As EventArgs) Handles lblHeader.Click
        Collapsed = Not Collapsed
    End Sub
End Class
