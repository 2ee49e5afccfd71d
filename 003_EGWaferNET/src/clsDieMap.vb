' Holds a snapshot of a die skip map. setDieSkipMapCopy first resizes the copy to the source's
' shape and then copies it. getDieSkipMap copies destMap.Length elements, so callers size destMap
' from the XLen and YLen properties plus one.
Option Explicit On

Public Class clsDieMap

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
    Public Sub getDieSkipMap(ByRef destMap(,) As Boolean)
        Array.Copy(DieSkipMapCopy, destMap, destMap.Length)
    End Sub
    Public Sub setDieSkipMapCopy(ByRef sourceMap(,) As Boolean)
        ReDim DieSkipMapCopy(sourceMap.GetLength(0) - 1, sourceMap.GetLength(1) - 1)
        Array.Copy(sourceMap, DieSkipMapCopy, DieSkipMapCopy.Length)
    End Sub

End Class
