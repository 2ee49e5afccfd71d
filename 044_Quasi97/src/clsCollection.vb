' Wraps a Visual Basic Collection and exposes it to COM, with positional or keyed access through
' the default property and Item. Positions follow Collection's one-based numbering. Reading a
' missing or empty key returns Nothing rather than raising. Writing removes any existing entry and
' then appends the value at the end with no key. ToCollection and GetEnumerator let .NET code fill
' the wrapper and iterate over it.
Imports System.Runtime.InteropServices

<ComVisibleAttribute(True)> _
<ClassInterfaceAttribute(ClassInterfaceType.AutoDual)> _
Public Class clsCollection
    Implements IEnumerable

    Private genCol As New Collection

    Default Property ByObjVar(ByVal varIndex As Object) As Object
        '   gets an item or sets an item in the collection
        Get
            ' A numeric index reads by one-based position; an out-of-range position raises from
            ' Collection.
            If IsNumeric(varIndex) Then
                ByObjVar = genCol.Item(varIndex)
            Else
                If varIndex.ToString <> "" Then
                    If genCol.Contains(varIndex.ToString) Then
                        ByObjVar = genCol.Item(varIndex.ToString)
                    Else
                        ByObjVar = Nothing
                    End If
                Else
                    ByObjVar = Nothing
                End If
            End If
        End Get
        Set(ByVal Value)
            ' A key is removed only if present; a position is removed only if it is at most Count.
            If Not IsNumeric(varIndex) Then
                If genCol.Contains(CStr(varIndex)) Then
                    genCol.Remove(CStr(varIndex))
                End If
            Else
                If CInt(varIndex) <= genCol.Count Then
                    genCol.Remove(CInt(varIndex))
                End If
            End If
            ' The value is always appended last with no key. Setting item "a" removes it and adds
            ' the new value unkeyed at the end, so the key and the position are not kept.
            genCol.Add(Value)
        End Set
    End Property

    ''' <summary>
    ''' The default property under the name callers use.
    ''' </summary>
    Property Item(ByVal varIndex As Object) As Object
        Get
            Return ByObjVar(varIndex)
        End Get
        Set(ByVal Value As Object)
            ByObjVar(varIndex) = Value
        End Set
    End Property

    ''' <summary>
    ''' Copies every element of any ICollection in enumeration order, without keys, and disposes the
    ''' enumerator if it supports IDisposable.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> _
Public Shared Function ToCollection(ByVal c As ICollection) As clsCollection
        Dim tmpThis As New clsCollection
        Dim o As IEnumerator
        Try
            o = c.GetEnumerator
            While o.MoveNext = True
                tmpThis.Add(o.Current)
            End While
        Finally
            If TypeOf o Is IDisposable Then
                CType(o, IDisposable).Dispose()
            End If
        End Try
        ToCollection = tmpThis
    End Function

    Public Function Contains(ByVal varKey As String) As Boolean
        Contains = genCol.Contains(varKey)
    End Function

    Public Function Count() As Integer
        Count = genCol.Count
    End Function

    Public Sub Insert(ByVal vobj As Object, ByVal idx As Integer)
        ' The new item goes before the one-based position idx; Insert(x, 1) puts x first.
        genCol.Add(vobj, Before:=idx)
    End Sub

    Public Sub Add(ByVal vobj As Object)
        genCol.Add(vobj)
    End Sub

    Public Sub AddKeyed(ByVal vobj As Object, ByVal k As String)
        genCol.Add(vobj, Key:=k)
    End Sub

    Public Sub Remove(ByVal idx As String)
        ' When idx is a numeric string, remove the item using ordinal value,
        ' otherwise, attempt to remove by key.
        If IsNumeric(idx) Then
            ' A numeric string such as "2" removes the second item; an out-of-range position
            ' raises from Collection.
            genCol.Remove(CInt(myCDbl(idx)))
        Else
            ' Keys that are not present are ignored silently.
            If genCol.Contains(idx) Then
                genCol.Remove(idx)
            End If
        End If
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return genCol.GetEnumerator
    End Function


End Class
