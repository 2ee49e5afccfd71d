Imports PreampBaseNET

''' <summary>
''' Hold-bypass voltage across the reader: in ABHV mode the bias voltage shows between RDx and RDy,
''' read through the tester's voltage sense mux; the resistance is that voltage over the read bias.
''' </summary>
Public Class DBHVTest
    Implements iPreampTest
    Private mvarID As String = "DBHV Test"

    Public ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim dbhv As Double
        Try
            Hdw.PrWrRdMode = 1
            Main.Pr.Fault_BHV_Mode(0)
            For i As Integer = 1 To test.Cycles
                Hdw.VoltSenseMux = SRCRDX
                dbhv = Hdw.HReadADC(True, 10, 100)
                Hdw.VoltSenseMux = SRCRDY
                dbhv = 1000 * (dbhv - Hdw.HReadADC(True, 10, 100))
                test.colResults.Item(1).AddResult("DBHV (mV)", dbhv, i)
                test.colResults.Item(1).AddResult("Read Bias (mA)", Main.Pr.ReadBias, i)
                ' Zero bias records 1000000 in place of a resistance.
                test.colResults.Item(1).AddResult("Resistance (Ohm)", If(Main.Pr.ReadBias <> 0, dbhv / Main.Pr.ReadBias, 1000000), i)
            Next
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("DBHV (mV)")
        test.RegisterResult("Read Bias (mA)")
        test.RegisterResult("Resistance (Ohm)")
    End Sub
End Class
