''' <summary>
''' Records one humidity voltage per cycle, computed from a low-gain hardware reading, under the
''' same name that Initialize registers.
''' </summary>
Public Class HumidityTest
    Implements PreampBaseNET.iPreampTest

    Dim mvarID As String = "Humidity"

    ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Humidity Voltage (V)")
    End Sub

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim i As Single
        Dim j As Short

        For j = 1 To test.Cycles
            ' ABHVOffset is divided by 1000 before it is added, so a reading of 0.5 with an offset
            ' of 100 gives (0.5 + 0.1) × 2 = 1.2, which is then multiplied by PreampGain.
            i = ((Main.qst.Hardware.HReadLoGain(CType(1, Short), CType(10, Short)) + (Main.qst.CurPreampParameters.ABHVOffset / 1000)) * 2) * Main.Pr.PreampGain

            test.colResults.Item(1).AddResult("Humidity Voltage (V)", i, j)
        Next
    End Sub
End Class
