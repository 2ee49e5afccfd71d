Imports PreampBaseNET
Imports System.Runtime.InteropServices
''' <summary>
''' Measures a humidity voltage per test cycle: Initialize registers one named result, then Execute
''' reads the hardware each cycle and records a scaled value under that name.
''' </summary>
<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)> Public Class HumidityTest
    Implements iPreampTest
    Private mvarID As String = "Humidity"
    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        ' This name must match the one Execute adds results under.
        test.RegisterResult("Humidity Voltage (V)")
    End Sub
    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim t_db As Single
        Dim k As Short
        For k = 1 To test.Cycles
            ' The offset is divided by 1000 before it is added. With reading 0.5, offset 20 and
            ' gain 3, (0.5 + 0.02) * 2 * 3 = 3.12.
            t_db = (qst.Hardware.HReadLoGain(1, 10) + qst.CurPreampParameters.ABHVOffset / 1000) * 2 * Pr.PreampGain
            ' Each value goes into the first result collection, keyed by the one-based cycle
            ' number k.
            test.colResults(1).AddResult("Humidity Voltage (V)", t_db, k)
        Next
    End Sub
End Class
