' Measures the resistance from pin 31 to ground in each cycle and records it under the single name
' registered in Initialize.
Imports PreampBaseNET

Public Class MDeviceTest
    Implements iPreampTest
    Private mvarID As String = "M Device Test"

    Public ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim Cycles As Integer
        Dim Pin As Integer
        Dim i As Integer
        Dim Resistance As Single

        Cycles = test.Cycles
        For i = 1 To Cycles
            ' ptptmode is turned on before the pin reading and off again at the end of every
            ' cycle, so it is off between cycles.
            Hdw.ptptmode = True

            Pin = 31
            Call Hdw.HReadPinToGnd(Pin, 0, Resistance)
            test.colResults(1).AddResult("M Device Resistance (Ohms)", Resistance, i)

            Hdw.ptptmode = False
        Next i
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("M Device Resistance (Ohms)")
    End Sub

End Class
