Public Class DBHVRATest
    Implements PreampBaseNET.iPreampTest

    Dim mvarID As String = "DBHV RA Test"

    ''' <summary>
    ''' Keeps the three result names in one place, so registration and result recording share the
    ''' same strings.
    ''' </summary>
    Private Class nv
        Public v As String = "DBHV RA (mV)"
        Public i As String = "Read Bias RA (mA)"
        Public R As String = "Resistance RA (Ohm)"
    End Class

    Dim myNV As New nv

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult(myNV.v)
        test.RegisterResult(myNV.i)
        test.RegisterResult(myNV.R)
    End Sub

    ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

End Class
