' Models one rectangular block of dies on a wafer, which may sit inside a parent block, and turns
' a die's row and column into an XY position. DieSkipMap marks skipped dies and TestOutcomes holds
' a Short for each die. Both are sized by ResetDieMap from the About layout and are indexed as
' (row, column). DieXYPosition, BlockName and Enabled each recurse up the ParentBlock chain, using
' BlockPt as this block's die slot in its parent.
Option Explicit On
Imports System.Math

Public Class clsBlock

    Const ErrModId As String = "clsBlock: "
    Private DieSkipMap(,) As Boolean
    Private TestOutcomes(,) As Short

    Public About As clsBlockInfo
    Public ParentBlock As clsBlock
    Public isParentBlock As Boolean
    Public BlockPt As Point

    ''' <summary>
    ''' Gives the highest row index, not the row count. After ResetDieMap with Rows = 5 this returns
    ''' 4.
    ''' </summary>
    Public ReadOnly Property DieMapXLen() As Integer
        Get
            DieMapXLen = DieSkipMap.GetLength(0) - 1
        End Get
    End Property
    Public ReadOnly Property DieMapYLen() As Integer
        Get
            DieMapYLen = DieSkipMap.GetLength(1) - 1
        End Get
    End Property
    ''' <summary>
    ''' Copies destMap.Length elements in row-major order, so the caller must size destMap to the
    ''' same shape before the call.
    ''' </summary>
    Public Sub getDieMap(ByRef destMap(,) As Boolean)
        Array.Copy(DieSkipMap, destMap, destMap.Length)
    End Sub
    Public Sub setDieMap(ByRef sourceMap(,) As Boolean)
        Array.Copy(sourceMap, DieSkipMap, DieSkipMap.Length)
    End Sub
    Public Sub GetTestMap(ByRef TOMap(,) As Short)
        Array.Copy(TestOutcomes, TOMap, TestOutcomes.Length)
    End Sub
    Public Sub SetTestMap(ByRef fromMap(,) As Short)
        Array.Copy(fromMap, TestOutcomes, fromMap.Length)
    End Sub
    ''' <summary>
    ''' DieVector.X is the row and DieVector.Y is the column. The parent's position for this block's
    ''' slot is added at the end, so nested blocks add up their offsets. A block with no parent
    ''' leaves the local BlockPt at (0,0).
    ''' </summary>
    Public Sub DieXYPosition(ByVal DieVector As Point, ByRef Pt As PointF)
        Dim BlockPt As PointF
        Dim CW As Integer = False

        If Not (ParentBlock Is Nothing) Then
            ParentBlock.DieXYPosition(Me.BlockPt, BlockPt)
        End If

        If Not objProber.BrokenBar Then
            ' The column sets X and the row sets Y. For example, ColRefOffset 0, ColPitch 1000,
            ' ColRef 0 and column 3 give X = 3000 plus the parent offset.
            Pt.X = About.ColRefOffset - About.ColPitch * About.ColRef + DieVector.Y * About.ColPitch + BlockPt.X
            Pt.Y = About.RowRefOffset - About.RowPitch * About.RowRef + DieVector.X * About.RowPitch + BlockPt.Y
        Else
            If objTester.BarSetupParams(objProber.CurrentBlock).Radius = 0 Then
                Pt.X = About.ColRefOffset - About.ColPitch * About.ColRef + DieVector.Y * About.ColPitch + BlockPt.X
                Pt.Y = About.RowRefOffset - About.RowPitch * About.RowRef + DieVector.X * About.RowPitch + BlockPt.Y
                objProber.PartRadius = 0
                objProber.PartAngle = 0
            Else
                Dim ot As Single = objTester.BarSetupParams(objProber.CurrentBlock).Radius
                Dim DieAngle As Single
                Dim CirclePitchArc As Single
                ' Arc spacing in radians is pitch divided by radius. The degree conversion cancels
                ' out, so pitch 100 on radius 10000 gives 0.01 rad per die.
                CirclePitchArc = 360 * About.RowPitch / CSng(2 * PI * ot) * CSng(PI / 180)
                CirclePitchArc = 360 * objTester.BarSetupParams(objProber.CurrentBlock).Pitch / CSng(2 * PI * ot) * CSng(PI / 180)
                DieAngle = objTester.BarSetupParams(objProber.CurrentBlock).ArcCenterAngle
                Dim FirstX As Single = objTester.BarSetupParams(objProber.CurrentBlock).FirstLocX
                Dim FirstY As Single = objTester.BarSetupParams(objProber.CurrentBlock).FirstLocY
                Dim CenterX As Single = objTester.BarSetupParams(objProber.CurrentBlock).ArcCenterX
                Dim CenterY As Single = objTester.BarSetupParams(objProber.CurrentBlock).ArcCenterY
                Dim CntrLocArray() As String = Split(objTester.BarSetupParams(objProber.CurrentBlock).CenterDieLocation, ";")
                Dim EndLocArray() As String = Split(objTester.BarSetupParams(objProber.CurrentBlock).EndDieLocation, ";")
                ' CW picks the direction of travel along the arc. When the centre die lies within
                ' 500 in X of the first die, the quadrant of the centre angle decides. Otherwise
                ' the sign of the X difference decides.
                If (CntrLocArray.Length = 0 Or EndLocArray.Length = 0) Then
                    CW = -1
                ElseIf Math.Abs(CSng(CntrLocArray(0)) - objTester.BarSetupParams(objProber.CurrentBlock).FirstLocX) <= 500 Then
                    If (DieAngle < PI / 2 Or DieAngle > 3 * PI / 2) Then
                        CW = 1
                    Else
                        CW = -1
                    End If
                Else
                    If CSng(CntrLocArray(0)) - objTester.BarSetupParams(objProber.CurrentBlock).FirstLocX <= 0 Then
                        CW = -1
                    Else
                        CW = 1
                    End If
                End If
                ' PartAngle is stored in degrees, and PartRadius keeps the arc radius for
                ' reporting.
                objProber.PartAngle = (DieAngle + -1 * CW * CirclePitchArc * DieVector.X) * 180 / PI
                objProber.PartRadius = ot
                ' Each row steps CW * arc along the circle from DieAngle. The chord change in
                ' cosine and sine moves the position away from the reference, and Y subtracts the
                ' sine term.
                Pt.X = About.ColRefOffset - About.ColPitch * About.ColRef + ot * CSng(Cos(DieAngle - CW * DieVector.X * CirclePitchArc) - Cos(DieAngle)) + BlockPt.X
                Pt.Y = About.RowRefOffset - About.RowPitch * About.RowRef - ot * CSng(Sin(DieAngle - CW * DieVector.X * CirclePitchArc) - Sin(DieAngle)) + BlockPt.Y
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the name recursively from the outermost ancestor down. A parent with prefix "A"
    ''' holding this block at slot (2,3) with prefix "B" gives "A(2-3)B".
    ''' </summary>
    Public Function BlockName() As String
        Dim ParentName As String = ""
        If Not (ParentBlock Is Nothing) Then
            ParentName = ParentBlock.BlockName() & "(" & Me.BlockPt.X & "-" & Me.BlockPt.Y & ")"
        End If
        BlockName = ParentName & About.Prefix
    End Function
    ''' <summary>
    ''' New maps start all False, so every die is on and every outcome is 0. Nothing changes when
    ''' About is Nothing.
    ''' </summary>
    Public Sub ResetDieMap()
        If Not (About Is Nothing) Then
            ReDim DieSkipMap(About.Rows - 1, About.Columns - 1)
            ReDim TestOutcomes(About.Rows - 1, About.Columns - 1)
        End If
    End Sub
    ''' <summary>
    ''' The map stores skips, so the value is inverted. Reads outside the array return False, but
    ''' writes are not range-checked.
    ''' </summary>
    Default Public Property DieON(ByVal DieVector As Point) As Boolean
        Get
            If ArrayIndexValid2D(DieSkipMap, DieVector.X, DieVector.Y) Then
                DieON = Not (DieSkipMap(DieVector.X, DieVector.Y))
            Else
                DieON = False
            End If
        End Get
        Set(ByVal Value As Boolean)
            DieSkipMap(DieVector.X, DieVector.Y) = Not Value
        End Set
    End Property
    ''' <summary>
    ''' Item, DiePass and Die are all routed through DieON, so they share its inversion and bounds
    ''' handling.
    ''' </summary>
    Public ReadOnly Property Item(ByVal DieVector As Point) As Boolean
        Get
            Return DieON(DieVector)
        End Get
    End Property

    Public Function DiePass(ByVal DieVector As Point) As Boolean
        Return DieON(DieVector)
    End Function

    Public Property Die(ByVal DieVector As Point) As Boolean
        Get
            Return DieON(DieVector)
        End Get
        Set(ByVal Value As Boolean)
            DieON(DieVector) = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads outside the array return 0, while writes index the array directly.
    ''' </summary>
    Public Property TestOutcome(ByVal DieVector As Point) As Short
        Get
            If ArrayIndexValid2D(TestOutcomes, DieVector.X, DieVector.Y) Then
                TestOutcome = TestOutcomes(DieVector.X, DieVector.Y)
            Else
                TestOutcome = 0
            End If
        End Get
        Set(ByVal Value As Short)
            TestOutcomes(DieVector.X, DieVector.Y) = Value
        End Set
    End Property
    ''' <summary>
    ''' A block is enabled only while every ancestor is enabled and has this block's slot turned on
    ''' in its own die map. A top-level block is always enabled.
    ''' </summary>
    Public Function Enabled() As Boolean
        If Not (ParentBlock Is Nothing) Then
            Enabled = ParentBlock.Enabled() And ParentBlock.DieON(BlockPt)
        Else
            Enabled = True
        End If
    End Function

End Class
