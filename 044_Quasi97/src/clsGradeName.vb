''' <summary>
''' Describes one named grade: its name, priority, enable flag, a Short pass colour, a Heads string,
''' a grade set ID and the list of clsGradeCriterion rules that belong to it. Each property only
''' reads or writes its backing field, with no checks, so callers can store Nothing or any number.
''' The constructor fills in defaults: priority 1, disabled, colour 0, Heads "11111111", and empty
''' name and set ID. It also creates an empty criteria list, so GradeCriteria is never Nothing on a
''' new object and rules can be added at once; setting the property replaces the list reference
''' rather than copying its items.
''' </summary>
Class clsGradeName


    Private _GradeName As String
    Public Property GradeName() As String
        Get
            Return _GradeName
        End Get
        Set(ByVal value As String)
            _GradeName = value
        End Set
    End Property

    Private _Priority As Short
    Public Property Priority() As Short
        Get
            Return _Priority
        End Get
        Set(ByVal value As Short)
            _Priority = value
        End Set
    End Property

    Private _Enable As Boolean
    Public Property Enable() As Boolean
        Get
            Return _Enable
        End Get
        Set(ByVal value As Boolean)
            _Enable = value
        End Set
    End Property

    Private _PassColor As Short
    Public Property PassColor() As Short
        Get
            Return _PassColor
        End Get
        Set(ByVal value As Short)
            _PassColor = value
        End Set
    End Property

    Private _Heads As String
    Public Property Heads() As String
        Get
            Return _Heads
        End Get
        Set(ByVal value As String)
            _Heads = value
        End Set
    End Property

    Private _GradeSetID As String
    Public Property GradeSetID() As String
        Get
            Return _GradeSetID
        End Get
        Set(ByVal value As String)
            _GradeSetID = value
        End Set
    End Property

    Private _GradeCriteria As List(Of clsGradeCriterion)

    Public Property GradeCriteria() As List(Of clsGradeCriterion)
        Get
            Return _GradeCriteria
        End Get
        Set(ByVal value As List(Of clsGradeCriterion))
            _GradeCriteria = value
        End Set
    End Property

    Sub New()
        Me.GradeName = ""
        Me.Priority = 1
        Me.Enable = False
        Me.PassColor = 0
        Me.Heads = "11111111"
        Me.GradeSetID = ""

        'Create a new list in clsGradeName for list storage
        Me.GradeCriteria = New List(Of clsGradeCriterion)

    End Sub

End Class
