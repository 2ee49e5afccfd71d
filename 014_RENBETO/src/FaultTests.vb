' Checks the preamp fault output in read mode and then in write mode, cycle by cycle. Before the
' loop it sets fault behaviour mode 1 and writes value 1 to register 26 via SetRegBits; after the
' loop it restores read mode, turns the oscillator switch off, sets mode 0 and writes 0 back to
' register 26. Each cycle clears the fault register, samples the fault signal and register 24 in
' read mode, switches to write mode and samples both again.
Imports System.Runtime.InteropServices
Imports PreampBaseNET

<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class FaultTests
    Implements iPreampTest

Private mvarID As String = "Fault Tests"

    Private Const HTOSfault As Boolean = False

    Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim Pr As Preamp = Main.Pr
        Dim mode As Short
        Dim temp As Short
        Dim FaultReg As Short
        Dim Fval As Short
        Dim j As Short

        mode = 1
        Pr.Fault_BHV_Mode(mode)
        Pr.InterfaceObj.SetRegBits(26, 4, 1)

        For j = 1 To test.Cycles
            'We start with the expected response
            'Clear the output bit for the fault
            Hdw.PrWrRdMode = 1
            Pr.ClearFaultRegister()
            'Re-enable. Now, fault pin should be high indicating bad value
            If Hdw.TesterConfig <> activeDut.DUTG3 Then
                Fval = Hdw.PrFault
            Else
                Fval = Pr.PrG3IO.PreampFault
            End If
            ' In read mode a fault is expected, so a reading of 0 is the failing case.
            If Fval = 0 Then
                test.colResults.Item(1).AddResult("Read Fault", "FAIL", j)
            Else
                test.colResults.Item(1).AddResult("Read Fault", "OK", j)
            End If

            FaultReg = Pr.InterfaceObj.GetRegister(24)
            ' temp keeps the read-mode value of register 24 so it can be ORed with the write-mode
            ' value later; for example 4 Or 1 gives 5.
            temp = FaultReg

            test.colResults.Item(1).AddResult("Read Fault Reg", FaultReg, j)

            Hdw.OscSwitch = True

            Hdw.PrWrRdMode = 0

            If Hdw.TesterConfig <> activeDut.DUTG3 Then
                Fval = Hdw.PrFault
            Else
                Fval = Pr.PrG3IO.PreampFault
            End If

            ' In write mode the fault should be clear, so a reading of 1 fails.
            If Fval = 1 Then
                test.colResults.Item(1).AddResult("Write Fault", "FAIL", j)
            Else
                test.colResults.Item(1).AddResult("Write Fault", "OK", j)
            End If

            FaultReg = Pr.InterfaceObj.GetRegister(24)
            test.colResults.Item(1).AddResult("Write Fault Reg", FaultReg, j)

            temp = temp Or FaultReg
            test.colResults.Item(1).AddResult("Fault Register", temp, j)
        Next j
        Hdw.PrWrRdMode = 1
        Hdw.OscSwitch = False
        mode = 0
        Pr.Fault_BHV_Mode(mode)

        'Clear the DAC values
        Pr.InterfaceObj.SetRegBits(26, 4, 0)
    End Sub

    Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        'Output header
        test.RegisterResult("Read Fault")
        test.RegisterResult("Read Fault Reg")
        test.RegisterResult("Write Fault")
        test.RegisterResult("Write Fault Reg")
        test.RegisterResult("Fault Register")
        test.RegisterResult("Placeholder (HEAD)")
    End Sub

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property
End Class
