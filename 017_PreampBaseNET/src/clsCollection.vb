''' <summary>
''' Wraps a Microsoft.VisualBasic.Collection behind a COM-visible class with one-based positions,
''' optional string keys and For Each support. Numeric arguments are treated as positions and
''' anything else as a key. The default Item property reads by either one. Assigning through Item
''' removes the old entry and then appends the new value at the end with no key. ToCollection builds
''' an instance from any .NET collection by calling Add once per element.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> <System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> Public Class clsCollection
    Implements System.Collections.IEnumerable
    Private genCol As Microsoft.VisualBasic.Collection
    Default Public Property Item(ByVal varIndex) As Object
        Get
            If IsNumeric(varIndex) Then
                Item = genCol(varIndex)
            Else
                ' An empty key leaves Item unassigned, so the getter returns Nothing instead of
                ' raising a lookup error.
                If varIndex.ToString <> "" Then Item = genCol(varIndex.ToString)
            End If
        End Get
        Set(ByVal value As Object)

            If Not IsNumeric(varIndex) Then
                If genCol.Contains(CStr(varIndex)) Then genCol.Remove(CStr(varIndex))
            Else

                If CInt(varIndex) <= (genCol.Count) Then genCol.Remove(CInt(varIndex))
            End If
            ' The value is appended at the end without a key, so a replaced entry loses its key
            ' and its position.
            genCol.Add(value)
        End Set
    End Property
    <System.Runtime.InteropServices.ComVisible(False)> Public Shared Function ToCollection(ByVal c As ICollection) As clsCollection
        Dim n As New clsCollection
        For Each itm In c
            n.Add(itm)
        Next
        Return n
    End Function
    Public Function Contains(ByVal varKey As String) As Boolean

        Return genCol.Contains(varKey)
    End Function
    Public Function Count() As Integer
        Count = genCol.Count
    End Function
    Public Sub Insert(ByVal vobj As Object, ByVal idx As Integer)
        ' The third argument is Collection.Add's Before position, so vobj is placed ahead of the
        ' item now at idx.
        genCol.Add(vobj, , idx)

    End Sub
    Public Sub Add(ByVal vobj)
        genCol.Add(vobj)
    End Sub
    Public Sub AddKeyed(ByVal vobj As Object, ByVal k As String)
        genCol.Add(vobj, k)
    End Sub
    Public Sub Remove(ByVal idx As String)
        'If idx is numeric it is an index, otherwise it is a key
        If IsNumeric(idx) Then
            ' Val then CInt turns a numeric string such as "2" into the position 2, which is
            ' removed without a range check.
            genCol.Remove(CInt(Val(idx)))
        Else
            ' A missing key is ignored rather than raising an error.
            If genCol.Contains(idx) Then genCol.Remove(idx)
        End If

    End Sub
    Public Sub New()
        MyBase.New()
        genCol = New Microsoft.VisualBasic.Collection
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return genCol.GetEnumerator
    End Function
End Class
