''' <summary>
''' Two plain holders of pin data that only store what their constructors receive.
''' PinArrayExceptItem pairs two pin names with one resistance between them, while PinArrayItem ties
''' a single pin name to an integer mapping and a series resistance.
''' </summary>
Public Class PinArrayExceptItem
    Public Property PinName1() As String
        Get
            Return _PinName1
        End Get
        Set(ByVal value As String)
            _PinName1 = value
        End Set
    End Property
    Private _PinName1 As String
    Public Property PinName2() As String
        Get
            Return _PinName2
        End Get
        Set(ByVal value As String)
            _PinName2 = value
        End Set
    End Property
    Private _PinName2 As String
    Public Property PinToPinRes() As Single
        Get
            Return _PinToPinRes
        End Get
        Set(ByVal value As Single)
            _PinToPinRes = value
        End Set
    End Property
    Private _PinToPinRes As Single = 0

    ''' <summary>
    ''' This is the only constructor, so every instance starts with both names and a resistance.
    ''' None of them is checked, and Nothing names are kept as given.
    ''' </summary>
    Public Sub New(ByVal pin1 As String, ByVal pin2 As String, ByVal Res As Single)
        PinName1 = pin1
        PinName2 = pin2
        PinToPinRes = Res
    End Sub
End Class
Public Class PinArrayItem
    Public Property PinMapsTo() As Integer
        Get
            Return _PinMapsTo
        End Get
        Set(ByVal value As Integer)
            _PinMapsTo = value
        End Set
    End Property
    Private _PinMapsTo As Integer = 0
    
    Public Property PinName() As String
        Get
            Return _PinName
        End Get
        Set(ByVal value As String)
            _PinName = value
        End Set
    End Property
    Private _PinName As String = ""
    
    Public Property InSeriesRes() As Single
        Get
            Return _InSeriesRes
        End Get
        Set(ByVal value As Single)
            _InSeriesRes = value
        End Set
    End Property
    Private _InSeriesRes As Single = 0

    ''' <summary>
    ''' Arguments come as mapping, name, resistance, which differs from the order the properties are
    ''' declared in. Values are stored unchecked, negative ones included.
    ''' </summary>
    Public Sub New(ByVal pmap As Integer, ByVal pn As String, ByVal Res As Single)
        PinName = pn
        PinMapsTo = pmap
        InSeriesRes = Res
    End Sub
End Class
