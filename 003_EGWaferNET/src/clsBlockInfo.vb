' Describes one block's layout: grid size, column and row pitch, the reference die and its offset,
' plus naming and parent data. clsBlock.DieXYPosition reads the pitch, reference and offset
' fields. A new instance is a 1x1 grid with pitch 1000, zero offsets and a timestamped name.
Option Explicit On

Public Class clsBlockInfo

    Const ErrModId As String = "clsBlockInfo: "
    Public StrName As String
    Public StrComment As String
    Public Prefix As String
    Public StrColor As Integer
    Public Columns As Short
    Public Rows As Short
    Public ColPitch As Single
    Public RowPitch As Single
    Public Radius As Single
    Public FirstLoc As String
    Public SecondLoc As String
    Public ThirdLoc As String
    Public ColRef As Short
    Public RowRef As Short
    Public ColRefOffset As Single
    Public RowRefOffset As Single
    Public ParentStructure As String
    Public Children As Short

    Public Sub New()
        StrName = "b" & Now.ToString
        StrComment = ""
        Prefix = ""
        StrColor = &H0
        Columns = 1
        Rows = 1
        ColPitch = 1000
        RowPitch = 1000
        Radius = 0
        FirstLoc = ""
        SecondLoc = ""
        ThirdLoc = ""
        ColRef = 0
        RowRef = 0
        ColRefOffset = 0
        RowRefOffset = 0
        ParentStructure = ""
        Children = 0
    End Sub

End Class
