''' <summary>
''' Measures the RDx and RDy voltages through the hardware ADC once per test cycle while the chip is
''' held in ABHV mode, and records each reading along with their difference. Initialize must
''' register the three result names before Execute adds values under them. Execute puts the chip
''' into ABHV mode with Pr.PreampABHV(0) before the loop and takes it out with Pr.PreampABHV(1)
''' afterwards.
''' </summary>
Public Class RDXRDYTests
    Implements PreampBaseNET.iPreampTest
    Private mvarID As String = "RDX/RDY Tests"
    ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

    Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim intCycle As Integer
        Dim dblRDx As Double
        Dim dblRDy As Double

        'DAC settings to put chip in ABHV mode
        Pr.PreampABHV(0)

        'read RDx and RDy
        For intCycle = 1 To test.Cycles
            System.Windows.Forms.Application.DoEvents()

            ' The mux channel must be set before each HReadADC call: channel 6 feeds the RDx
            ' reading and channel 7 the RDy reading.
            Hdw.VoltSenseMux = 6
            dblRDx = Hdw.HReadADC(True)

            Hdw.VoltSenseMux = 7
            dblRDy = Hdw.HReadADC(True)

            test.colResults.Item(1).AddResult("RDx (V)", dblRDx, intCycle)
            test.colResults.Item(1).AddResult("RDy (V)", dblRDy, intCycle)
            test.colResults.Item(1).AddResult("RDx - RDy (V)", dblRDx - dblRDy, intCycle)
        Next intCycle

        'remove ABHV switches
        Pr.PreampABHV(1)

    End Sub

    Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("RDx (V)")
        test.RegisterResult("RDy (V)")
        test.RegisterResult("RDx - RDy (V)")
    End Sub
End Class
