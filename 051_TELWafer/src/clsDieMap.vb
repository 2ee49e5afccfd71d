' Keeps its own copy of a die skip map, where True marks a disabled die, and hands it back by
' copying.
Imports TELWafer.ModMain

Public Class clsDieMap
    'Map of skipped/tested dice
    'true=die is disabled
    Private DieSkipMapCopy(,) As Boolean

    Public ReadOnly Property DieSkipMapXLen() As Integer
        Get
            DieSkipMapXLen = DieSkipMapCopy.GetLength(0) - 1
        End Get
    End Property

    Public ReadOnly Property DieSkipMapYLen() As Integer
        Get
            DieSkipMapYLen = DieSkipMapCopy.GetLength(1) - 1
        End Get
    End Property

    ''' <summary>
    ''' Copies destMap.Length elements, so the caller sizes destMap.
    ''' </summary>
    Public Sub getDieSkipMap(ByRef destMap(,) As Boolean)
        Array.Copy(DieSkipMapCopy, destMap, destMap.Length)
    End Sub

    Public Sub setDieSkipMap(ByRef sourceMap(,) As Boolean)
        ' The copy is resized to the source's shape first, so it matches the source exactly.
        ReDim DieSkipMapCopy(sourceMap.GetLength(0) - 1, sourceMap.GetLength(1) - 1)
        Array.Copy(sourceMap, DieSkipMapCopy, DieSkipMapCopy.Length)
    End Sub

End Class
