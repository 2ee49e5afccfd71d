' Logs the pin 13 reading as Temp Resistance once per cycle. ptptmode is set before the loop and
' cleared only after the last cycle, so it stays on for every reading.
Imports System.Convert
Imports PreampBaseNET
Public Class TempRes
    Implements iPreampTest
    Private mvarID As String = "Temp Resistance"
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Temp Resistance (Ohms)")
    End Sub
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        qst.Hardware.ptptmode = True
        Dim Temp As Single
        Dim t As Integer
        Dim RResult As Integer
        For t = 1 To test.Cycles
            Dim lPininput As Integer = 13
            Hdw.HReadPinToGnd(lPininput, 0, Temp)
            ' Cycle 1 creates the result row and keeps its index; later cycles write into column 7
            ' + t of that row, e.g. cycle 3 into column 10.
            If t = 1 Then
                RResult = test.colResults.Item(1).AddResult("Temp Resistance (Ohms)", Temp, t)
            Else
                test.colResults.Item(1).Results(RResult, 7 + t) = Temp
            End If
        Next
        qst.Hardware.ptptmode = False
    End Sub
End Class
