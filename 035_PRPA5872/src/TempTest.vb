Imports PreampBaseNET

''' <summary>
''' Resistance to ground of the thermistor pin (point 13).
''' </summary>
Public Class TempTest
    Implements iPreampTest
    Private mvarID As String = "Temperature"

    Public ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        ' Execute records under this exact name, so the two strings must stay equal.
        test.RegisterResult("Temp Resistance (Ohm)")
    End Sub

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim reading As Single
        Hdw.PtPtMode = True
        For j As Short = 1 To test.Cycles
            ' The value recorded for cycle j is whatever reading holds after this call, which
            ' takes it as its third argument.
            Hdw.HReadPinToGnd(13, 0, reading)
            test.colResults.Item(1).AddResult("Temp Resistance (Ohm)", reading, j)
        Next
        Hdw.PtPtMode = False
    End Sub
End Class
