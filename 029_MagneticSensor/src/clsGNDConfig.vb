''' <summary>
''' Keeps a ground-or-float requirement for each pin in a fixed label list and converts the whole
''' set to and from a digit string for storage. The constructor makes one entry per label in label
''' order, so character i of the stored string belongs to label i.
''' </summary>
Public Class clsGNDConfig

    Friend PinGroundLabels() As String = {"R+", "Aux+", "Aux-",
                                          "ELGA+", "ELGA-",
                                          "ELGB+", "ELGB-",
                                          "ELGC+", "ELGC-",
                                          "ELGD+", "W+"
                                         }
    Public Class MOMO
        Property PtName As String = ""
        Property mustGND As Boolean = False
        Property mustFloat As Boolean = False
    End Class
    ''' <summary>
    ''' Filled by the constructor, one entry per label, in label order.
    ''' </summary>
    Public GNDPoints As New List(Of MOMO)
    Public Sub ClearGNDPoints()
        For Each ll In GNDPoints
            ll.mustFloat = False
            ll.mustGND = False
        Next
    End Sub
    Public Sub New()
        For i As Integer = 0 To PinGroundLabels.Length - 1
            GNDPoints.Add(New MOMO With {.PtName = PinGroundLabels(i)})
        Next
    End Sub
    Const mustgnd As Integer = 1
    Const mustfloat As Integer = 2
    ''' <summary>
    ''' Each point adds one digit: 0 for none, 1 for float, 2 for ground, 3 for both. With only
    ''' ELGA+ grounded this gives "00020000000".
    ''' </summary>
    Public Function toDb() As String
        Dim ss As String = ""
        For i = 0 To GNDPoints.Count - 1
            Dim v As Integer = 0
            If GNDPoints(i).mustFloat Then v = v + 1
            If GNDPoints(i).mustGND Then v = v + 2
            ss = ss & v.ToString
        Next
        Return ss
    End Function
    Public Sub fromDb(ByVal vv As String)
        ' Stops at the shorter of the list and the string. Points past the end of a short or empty
        ' string keep their current flags, and extra characters are ignored.
        For i As Integer = 0 To Math.Min(GNDPoints.Count - 1, vv.Length - 1)
            ' Each character is parsed as its own number, so a non-digit throws.
            Dim n As Integer = Integer.Parse(vv(i))
            ' The flags are read with the same weights toDb writes: the value-1 bit sets mustFloat
            ' and the value-2 bit sets mustGND.
            GNDPoints(i).mustFloat = (n And mustgnd) <> 0
            GNDPoints(i).mustGND = (n And mustfloat) <> 0
        Next
    End Sub

    Public Overrides Function ToString() As String
        Dim b As String = "as is"
        If GNDPoints.Exists(Function(a As MOMO) (a.mustGND Or a.mustFloat)) Then
            b = "customized"
        End If
        Return b
    End Function

    Public Sub EditGNDMap()
        Dim ff As New ucEditGrounds
        ff.Show()
    End Sub
End Class
