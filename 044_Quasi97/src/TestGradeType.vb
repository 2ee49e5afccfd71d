''' <summary>
''' Carries one grade entry as strings: a result name and value, a stat, an operator, a comparison
''' value and the grade name. The constructor leaves Head empty. Clone uses MemberwiseClone, so the
''' copy's String fields refer to the original's strings.
''' </summary>
Public Class TestGradeType
    Implements ICloneable
    Public Property ResName As String = ""
    Public Property ResValue As String = ""
    Public Property Stat As String = ""
    Public Property Oper As String = ""
    Public Property Value As String = ""
    Public Property GradeName As String = ""
    Public Property Head As String = ""

    Public Sub New(nm As String, Res As String, lStat As String, Oper As String, Val As String, GName As String)
        Me.ResName = nm
        Me.ResValue = Res
        Me.Stat = lStat
        Me.Oper = Oper
        Me.Value = Val
        Me.GradeName = GName
    End Sub

    Public Function Clone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function
End Class
