' Reads the RDX and RDY voltages through the voltage-sense multiplexer in each cycle and records
' both along with their difference. PreampABHV is off for the whole run and is switched back on
' afterwards.
Imports PreampBaseNET
Public Class RDXRDYTests
    Implements iPreampTest
    Private mvarID As String = "RDX/RDY Tests"

    Public ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim Cycles As Integer
        Dim i As Integer
        Dim RDx As Double
        Dim RDy As Double

        Pr.PreampABHV(False)
        Cycles = test.Cycles
        For i = 1 To Cycles
            ' Lets the Windows Forms message loop run once per cycle, so the interface keeps
            ' responding during long runs.
            System.Windows.Forms.Application.DoEvents()
            Hdw.VoltSenseMux = SRCRDX
            RDx = Hdw.HReadADC(True, 10, 100)
            Hdw.VoltSenseMux = SRCRDY
            RDy = Hdw.HReadADC(True, 10, 100)
            test.colResults(1).AddResult("RDx (V)", RDx, i)
            test.colResults(1).AddResult("RDy (V)", RDy, i)
            ' The difference uses this cycle's two readings; for example, 1.20 V and 1.15 V give
            ' 0.05 V.
            test.colResults(1).AddResult("RDx - RDy (V)", RDx - RDy, i)
        Next i
        Pr.PreampABHV(True)
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("RDx (V)")
        test.RegisterResult("RDy (V)")
        test.RegisterResult("RDx - RDy (V)")
    End Sub

End Class
