''' <summary>
''' Holds a result's identifier, format, width and head and system flags as public fields exposed to
''' COM through a dual interface, and displays as its identifier.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class ResultName

    Public ResultID As String = ""
    Public ResultFormat As String = ""
    Public ResultWidth As Short = 8
    Public HeadResult As Boolean = True
    Public SystemResult As Boolean = False

    Public Overrides Function ToString() As String
        Return ResultID
    End Function

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets only ResultID; the other fields keep their defaults, such as width 8 and HeadResult
    ''' true.
    ''' </summary>
    Public Sub New(ByVal ResName As String)

        Me.ResultID = ResName

    End Sub


End Class
