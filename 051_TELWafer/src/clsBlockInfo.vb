''' <summary>
''' Holds a block's layout and naming data: grid size, die pitches, reference die and offset feed
''' clsBlock's positions and map sizing.
''' </summary>
Public Class clsBlockInfo

    Private Const ErrModId As String = "clsBlockInfo: "
    ''' <summary>
    ''' Defaults to "b" plus the creation time.
    ''' </summary>
    Public StrName As String = "b" & Now.ToString
    Public StrComment As String = ""
    Public Prefix As String = ""
    Public StrColor As Integer

    Public Columns As Short = 1
    Public Rows As Short = 1
    Public ColPitch, RowPitch As Single
    Public ColRef, RowRef As Short
    Public ColRefOffset, RowRefOffset As Single

    Public ParentStructure As String = ""
    Public Children As Short = 0    'number of children

    Public Sub New()
        MyBase.New()
    End Sub

End Class
