' Plain holder with auto-properties and public fields for a result key, min/max limits, delta
' settings and direction, a statistic selector, and baseline and current values; it has no
' behavior.
Option Explicit On

Public Class FailOnItem
    Public Property TestKey() As String = ""
    Public Enum eDeltaDir As Byte
        Abs = 0
        Pos = 1
        Neg = 2

    End Enum
    Public Property Result() As String = ""
    Public Property Plot() As Boolean = True
    Public Property Enable() As Boolean = True

    Public Property Delta() As Int16 = 0
    Public Property Max() As Single = 0
    Public Property Min() As Single = 0
    ''' <summary>
    ''' Defaults to ResultStats value 1.
    ''' </summary>
    Public Property Stat() As Quasi97.Result.ResultStats = CType(1, Quasi97.Result.ResultStats)

    Public Property DeltaDir() As eDeltaDir = eDeltaDir.Abs
    Public TName As String = ""
    Public TSetup As Int16 = 0
    Public BaseVal As Single
    Public CurVal As Object

End Class
