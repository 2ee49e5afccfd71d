Imports x12core
Imports x12core.x12main
Imports PreampBaseNET
Public Class clsStaticWRRes
    Implements iPreampTest
    Private Const SharedTestID As String = "Writer Res"
    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            Return SharedTestID
        End Get
    End Property
    Public Pr As x12Preamp
    ''' <summary>
    ''' Holds the result names that Initialize registers.
    ''' </summary>
    Private Class nv
        Public WRRes As String
        Public WRCur As String
        Public Sub New()
            WRRes = "WR Resistance (Ohm)"
            WRCur = "WR Current (mA)"
        End Sub
    End Class
    Private myNV As New nv
    Private Const UnsafeState As Integer = 1
    ''' <summary>
    ''' Registers write current first, then writer resistance.
    ''' </summary>
    Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult(myNV.WRCur)
        test.RegisterResult(myNV.WRRes)
    End Sub

End Class
