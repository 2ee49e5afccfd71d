' Runs a repeated fault check on the preamp: it saves the head voltages, sensor bias and enable
' settings, forces a fixed setup, then drives a read phase and a write phase. After each phase it
' samples the hardware fault line and register 24, and logs pass/fail and register values per
' cycle. The Finally block restores the hardware mode, clears faults, powers up and writes back
' the saved settings even when a step throws. Initialize registers the five result names that
' Execute reports.
Imports PreampBaseNET
Imports System.Runtime.InteropServices
<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)> Public Class FaultTests
    Implements iPreampTest

    Private mvarID As String = "Fault Tests"
    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim i, j, k, l, m As Short
        Dim sense_V, bias_V, fhdi As Single
        Dim sense_en, fhden As Short
        Dim p As iPreampIO
        p = Pr.InterfaceObj
        Try
            ' Current settings are captured before the loop so the Finally block can put them back
            ' afterwards.
            fhdi = Pr.WFHDV
            fhden = Pr.FHDEN
            bias_V = Pr.RFHDV
            sense_V = Pr.SensBias
            sense_en = Pr.SensEN
            For k = 1 To test.Cycles
                Pr.Fault_BHV_Mode(1)  ' Open bar first - does not matter since write always L-state
                ' Register 26 is cleared for the test and set back to 255 only after all cycles
                ' finish without an exception.
                p.SetRegBits(26, 255, 0)
                Pr.ClearFaultRegister()
                Pr.WFHDV = 0.7
                Pr.RFHDV = 0.7
                Pr.SensBias = 80
                Pr.FHDEN = 1
                Pr.SensEN = 1
                Hdw.OscSwitch = True
                Hdw.PrWrRdMode = PRWR
                Hdw.PrWrRdMode = PRRD
                Hdw.OscSwitch = False
                i = Hdw.PrFault
                l = p.GetRegister(24)
                m = l
                ' In the read phase a raised fault line is the expected outcome, so a zero reading
                ' is logged as FAIL.
                If i = 0 Then
                    test.colResults(1).AddResult("Read Fault", "FAIL", k)
                Else
                    test.colResults(1).AddResult("Read Fault", "OK", k)
                End If
                test.colResults(1).AddResult("Read Fault Reg", m, k)
                Pr.ClearFaultRegister()
                Hdw.OscSwitch = True
                Hdw.PrWrRdMode = PRWR
                j = Hdw.PrFault
                l = p.GetRegister(24)
                ' The fault register reports both phases together, e.g. read phase 0x04 and write
                ' phase 0x10 give 0x14.
                m = m Or l  ' Accumulate fault bits
                ' In the write phase the opposite holds: a fault line of 1 is logged as FAIL.
                If j = 1 Then
                    test.colResults(1).AddResult("Write Fault", "FAIL", k)
                Else
                    test.colResults(1).AddResult("Write Fault", "OK", k)
                End If
                test.colResults(1).AddResult("Write Fault Reg", l, k)
                test.colResults(1).AddResult("Fault Register", m, k)
                ' Enables are switched off at the end of every cycle, so the next cycle starts
                ' from the same forced setup.
                Pr.FHDEN = 0
                Pr.SensEN = 0
                Hdw.OscSwitch = False
                Hdw.PrWrRdMode = PRRD ' currently does not matter open  or not.
            Next
            p.SetRegBits(26, 255, 255)
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        Finally
            With Hdw
                .OscSwitch = False
                .PrWrRdMode = PRRD ' currently does not matter open  or not.
            End With
            Pr.ClearFaultRegister()
            Pr.PowerUp()
            Pr.SensBias = sense_V
            Pr.SensEN = sense_en
            Pr.WFHDV = fhdi
            Pr.RFHDV = bias_V
            Pr.FHDEN = fhden
        End Try
    End Sub
    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("Read Fault")
        test.RegisterResult("Read Fault Reg")
        test.RegisterResult("Write Fault")
        test.RegisterResult("Write Fault Reg")
        test.RegisterResult("Fault Register")
    End Sub
End Class
