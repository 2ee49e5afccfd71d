' Measures the resistance from pin 13 to ground in each cycle and records it under the name
' registered in Initialize.
Imports PreampBaseNET

Public Class TempTest
    Implements iPreampTest

    Private mvarID As String = "Temperature"

    Public ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize

        test.RegisterResult("Temp Resistance (Ohm)")

    End Sub

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim lCycles As Integer
        Dim j As Integer
        Dim reading As Single
        Dim Pin As Integer

        ' ptptmode stays on for the whole loop and is switched off only after the last cycle.
        Hdw.ptptmode = True

        lCycles = test.Cycles
        For j = 1 To lCycles
            Pin = 13
            ' The measured value comes back through the reading argument.
            Call Hdw.HReadPinToGnd(Pin, 0, reading)
            test.colResults(1).AddResult("Temp Resistance (Ohm)", reading, j)
        Next j

        Hdw.ptptmode = False
    End Sub

End Class
