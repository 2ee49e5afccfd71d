' A Button that tracks a checked flag and swaps between two resource images to show it.
Imports System.Windows.Forms

Public Class CheckButton
    Inherits Button

    Private _checked As Boolean = False


    Public Sub New()
        MyBase.New()
        ' The image matches the initial False flag before Checked is first set.
        Me.Image = My.Resources.unchecked
    End Sub

    Public Property Checked() As Boolean
        Get
            Return _checked
        End Get
        Set(ByVal value As Boolean)
            _checked = value
            If _checked Then
                Me.Image = My.Resources.checked
            Else
                Me.Image = My.Resources.unchecked
            End If
        End Set
    End Property
End Class
