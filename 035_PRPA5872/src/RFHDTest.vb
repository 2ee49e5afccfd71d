Public Class RFHDTest
    Implements PreampBaseNET.iPreampTest

    Dim mvarID As String = "FHD Test"

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        ' This name must match the name used when a result is added.
        test.RegisterResult("FHD Resistance (Ohm)")
    End Sub

    ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property
End Class
