' Derives a sensor resistance from a register readback in each cycle. SensEN and SensBias are
' saved, forced to 1 and 60 for the run, then restored. Fault_BHV_Mode(0) is called at the end.
Imports PreampBaseNET
Public Class SensorTest
    Implements iPreampTest
    Private mvarID As String = "Sensor Test"

    Public ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim lSensResistance As Single
        Dim lCycles As Integer
        Dim j As Integer
        Dim Pr As iPreampIO = Main.Pr.InterfaceObj
        Dim DacSensVoltage As Single
        Dim OffsetSensVoltage As Single
        Dim Resistance As Single
        Dim oldSensBias As Single
        Dim oldSensEN As Integer

        DacSensVoltage = 0.03328
        OffsetSensVoltage = 0
        Hdw.PrWrRdMode = 1

        oldSensBias = Main.Pr.SensBias
        oldSensEN = Main.Pr.SensEN
        Main.Pr.SensEN = 1
        Main.Pr.SensBias = 60

        lCycles = test.Cycles
        For j = 1 To lCycles
            ' ********* START OF TEST *********
            Pr.SetRegBits(9, &H3FS, 19)
            ' The register 6 code is scaled at 0.03328 per step. Code 100 gives 3.328, and with
            ' SensBias at 60 the result is 60 / 3.328 ≈ 18.03.
            Resistance = DacSensVoltage * Pr.GetRegBits(6, &HFFS) + OffsetSensVoltage
            ' A code of zero would give a zero divisor, so 0 is recorded instead.
            If Resistance <> 0 Then
                lSensResistance = Main.Pr.SensBias / Resistance
            Else
                lSensResistance = 0
            End If
            test.colResults(1).AddResult("Sensor Resistance (Ohm)", lSensResistance, j)
            ' ******** END OF SENSOR TEST *********
        Next j

        Main.Pr.SensBias = oldSensBias
        Main.Pr.SensEN = oldSensEN
        Main.Pr.Fault_BHV_Mode(0)
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("Sensor Resistance (Ohm)")
    End Sub

End Class
