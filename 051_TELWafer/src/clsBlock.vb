''' <summary>
''' Models one rectangular block of dice, which may sit inside a parent block, with a skip map and a
''' test-outcome map sized from About. Position, name and enabled state are resolved by walking up
''' the ParentBlock chain, with each block placed by its BlockPt in the parent. ResetDieMap must run
''' once About is set, so the maps exist before dice are written.
''' </summary>
Public Class clsBlock

    Private Const ErrModId As String = "clsBlock: "
    'test outcomes can be stored in classes and saved to disk
    Private DieSkipMap(,) As Boolean
    Private TestOutcomes(,) As Short
    Public About As clsBlockInfo

    Public ParentBlock As clsBlock
    Public isParentBlock As Boolean
    Public BlockPt As Point    'quasipoint of this block in the next level block

    Public ReadOnly Property DieMapXLen() As Integer
        Get
            ' Returns the last row index, not the count: Rows = 5 gives 4.
            DieMapXLen = DieSkipMap.GetLength(0) - 1
        End Get
    End Property

    Public ReadOnly Property DieMapYLen() As Integer
        Get
            DieMapYLen = DieSkipMap.GetLength(1) - 1
        End Get
    End Property

#Region "Diemap"
    Public Sub getDieMap(ByRef destMap(,) As Boolean)
        Array.Copy(DieSkipMap, destMap, destMap.Length)
    End Sub

    Public Sub setDieMap(ByRef sourceMap(,) As Boolean)
        Array.Copy(sourceMap, DieSkipMap, DieSkipMap.Length)
    End Sub

    Public Sub GetTestMap(ByRef TOMap(,) As Short)
        Array.Copy(TestOutcomes, TOMap, TestOutcomes.Length)
    End Sub

    Public Sub SetTestMap(ByRef frommap(,) As Short)
        Array.Copy(frommap, TestOutcomes, frommap.Length)
    End Sub
#End Region

#Region "Coordinates"
    ''' <summary>
    ''' Origin stays (0,0) for a root block; otherwise the parent first places this block's BlockPt,
    ''' recursively. X comes from the column (DieVector.Y) and Y from the row (DieVector.X).
    ''' Example: ColRefOffset 10, ColPitch 2, ColRef 1, column 3 and Origin.X 0 give X = 10 - 2 + 6
    ''' = 14.
    ''' </summary>
    Public Sub DieXYPosition(ByVal DieVector As Point, ByRef pt As PointF)
        Dim Origin As PointF

        If Not ParentBlock Is Nothing Then
            ParentBlock.DieXYPosition(BlockPt, Origin)
        End If

        ' propose a new formula 20061023
        pt.X = CSng(About.ColRefOffset - About.ColPitch * About.ColRef + DieVector.Y * About.ColPitch + Origin.X)
        pt.Y = CSng(About.RowRefOffset - About.RowPitch * About.RowRef + DieVector.X * About.RowPitch + Origin.Y)
    End Sub
#End Region

    ''' <summary>
    ''' Builds the name from the root down: a root with Prefix "W" and a child at BlockPt (2,3) with
    ''' Prefix "B" gives "W(2-3)B".
    ''' </summary>
    Public Function BlockName() As String
        Dim LegacyName As String = ""   'legacy

        If Not ParentBlock Is Nothing Then
            LegacyName = ParentBlock.BlockName & "(" & BlockPt.X & "-" & BlockPt.Y & ")"
        End If
        BlockName = LegacyName & About.Prefix
    End Function

    Public Sub ResetDieMap()
        If Not About Is Nothing Then
            ' Fresh arrays are all False and 0, so every die starts enabled and untested.
            ReDim DieSkipMap(0 To About.Rows - 1, 0 To About.Columns - 1)
            ReDim TestOutcomes(0 To About.Rows - 1, 0 To About.Columns - 1)
        End If
    End Sub

    'true=die is enabled
    Default Public Property DieON(ByVal DieVector As Point) As Boolean
        Get
            ' Stored inverted: True in DieSkipMap means skipped, so enabled is its negation.
            ' Indices that ArrayIndexValid2D rejects read as disabled.
            If ArrayIndexValid2D(DieSkipMap, DieVector.X, DieVector.Y) Then
                DieON = Not DieSkipMap(DieVector.X, DieVector.Y)
            Else
                DieON = False
            End If
        End Get
        Set(ByVal Value As Boolean)
            ' There is no bounds check here, so an index outside the map raises an exception.
            DieSkipMap(DieVector.X, DieVector.Y) = Not Value
        End Set
    End Property

    Public Property Item(ByVal DieVector As Point) As Boolean
        Get
            Return DieON(DieVector)
        End Get
        Set(ByVal Value As Boolean)
            DieON(DieVector) = Value
        End Set
    End Property

    Public Function IsDieEnabled(ByVal DieVector As Point) As Boolean
        Return DieON(DieVector)
    End Function

    Public Function DieAvailable(ByVal DieVector As Point) As Boolean
        Return DieON(DieVector)
    End Function

    Public Property TestOutcome(ByVal DieVector As Point) As Short
        Get
            If ArrayIndexValid2D(TestOutcomes, DieVector.X, DieVector.Y) Then
                TestOutcome = TestOutcomes(DieVector.X, DieVector.Y)
            Else
                TestOutcome = 0 'OC_NEVERTESTED
            End If
        End Get
        Set(ByVal Value As Short)
            TestOutcomes(DieVector.X, DieVector.Y) = Value
        End Set
    End Property

    ''' <summary>
    ''' True only if every ancestor is enabled and each parent has this block's BlockPt switched on;
    ''' a root block is always enabled.
    ''' </summary>
    Public Function Enabled() As Boolean
        If Not ParentBlock Is Nothing Then
            Enabled = ParentBlock.Enabled And ParentBlock.DieON(BlockPt)
        Else
            Enabled = True
        End If
    End Function

End Class
