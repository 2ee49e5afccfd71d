Imports PreampBaseNET

''' <summary>
''' Sensor resistance: with the sensor enabled at 60 mV, the measurement mux (register 9, code 19)
''' puts the sensor current on the register 6 converter; the resistance is the bias over it.
''' </summary>
Public Class SensorTests
    Implements iPreampTest
    Private mvarID As String = "Sensor Tests"

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim io As iPreampIO = Pr.InterfaceObj
        Dim saveSensBias As Single = Pr.SensBias, saveSensEN As Short = Pr.SensEN, reading As Single
        Try
            Hdw.PrWrRdMode = PRRD
            Pr.SensEN = 1
            Pr.SensBias = 60
            For i As Integer = 1 To test.Cycles
                io.SetRegBits(9, &H3FS, 19)
                reading = 0.03328 * io.GetRegBits(6, &HFFS)
                test.colResults.Item(1).AddResult("Sensor Resistance (Ohm)", If(reading <> 0, Pr.SensBias / reading, 0), i)
            Next
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        Finally
            Pr.SensBias = saveSensBias
            Pr.SensEN = saveSensEN
            Pr.Fault_BHV_Mode(0)
        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("Sensor Resistance (Ohm)")
    End Sub
End Class
