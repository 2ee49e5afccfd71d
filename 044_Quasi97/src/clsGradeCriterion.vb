''' <summary>
''' Holds one grading rule: test key, result name, a Stat byte, a supportedOps comparison in
''' gOPERATOR, its text operand cValue, an enable flag and a fail code. A new rule starts with both
''' bytes at LESS and cValue at "0", and Clone returns a shallow MemberwiseClone copy.
''' </summary>
Class clsGradeCriterion
    Implements ICloneable

    Public Property TestKey As String

    Public Property Result As String

    Public Property Stat As Byte

    Public Property gOPERATOR As Byte

    Public Property cValue As String

    Public Property Enable As Boolean

    Public Property FailCode As ULong

    Sub New()
        Me.TestKey = ""
        Me.Result = ""
        Me.Stat = supportedOps.LESS
        Me.gOPERATOR = supportedOps.LESS
        Me.cValue = "0"
        Me.Enable = False
        Me.FailCode = 0
    End Sub

    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone
    End Function

    Enum supportedOps As Byte
        LESS = 1
        GREATER = 2
        EQUAL = 3
        NOTEQUAL = 4
    End Enum

End Class
