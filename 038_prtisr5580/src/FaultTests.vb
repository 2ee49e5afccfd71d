' Checks fault reporting over test.Cycles iterations, in read mode (PrWrRdMode 1) and write mode
' (PrWrRdMode 0). Setup selects fault behavior mode 1, makes RFHDV nonzero (0.9 if it was 0),
' enables FHDEN, clears register 26 under mask 232 and clears the fault register. Each cycle
' samples Hdw.PrFault and register 24 twice around a fault-register clear and a change of register
' 26 and SensEn. It then samples again in write mode and records pass/fail plus the raw register
' values. Afterwards it restores register 26 and RFHDV and returns to fault behavior mode 0.
Imports PreampBaseNET
Public Class FaultTests
    Implements iPreampTest

    Private mvarID As String = "Fault Tests"

    Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        'This will replace the existing register coding within the predefined test framework in the GUI project

        Dim locIO As iPreampIO

        Dim tick As Integer
        Dim ftcode As Integer
        Dim FltReg As Integer
        Dim VrfhdSetting As Single
        Dim newFltBuf As Integer

        locIO = Pr.InterfaceObj

        Pr.Fault_BHV_Mode(1)
        VrfhdSetting = Pr.RFHDV
        If VrfhdSetting = 0 Then
            Pr.RFHDV = CSng(0.9)
        End If

        Pr.FHDEN = 1
        locIO.SetRegBits(26, 232, 0)
        Pr.ClearFaultRegister()

        For tick = 1 To test.Cycles
            Hdw.OscSwitch = True
            Hdw.PrWrRdMode = 0
            Hdw.PrWrRdMode = 1
            ftcode = CInt(Hdw.PrFault)
            FltReg = locIO.GetRegister(24)

            Hdw.PrWrRdMode = 0
            Hdw.PrWrRdMode = 1
            Pr.ClearFaultRegister()

            locIO.SetRegBits(26, 16, 0)
            Pr.SensEn = 1

            ' Bitwise AND of the two read-mode samples, so Read Fault is FAIL whenever the result
            ' is 0, e.g. 1 And 0 = 0.
            ftcode = ftcode And Hdw.PrFault
            FltReg = locIO.GetRegister(24)

            ' Register 24 values are ORed into newFltBuf, which is never cleared inside the loop.
            ' Each "Fault Register" result therefore holds every bit seen so far in the run, e.g.
            ' 4 then 2 gives 6.
            newFltBuf = newFltBuf Or FltReg

            locIO.SetRegBits(26, 16, 1)

            If ftcode = 0 Then
                test.colResults(1).AddResult("Read Fault", "FAIL", tick)
            Else
                test.colResults(1).AddResult("Read Fault", "OK", tick)
            End If
            test.colResults(1).AddResult("Read Fault Reg", FltReg, tick)

            Hdw.PrWrRdMode = 0
            ' The write check uses the opposite sense from the read check: FAIL only when the
            ' fault reads exactly 1.
            If CInt(Hdw.PrFault) = 1 Then
                test.colResults(1).AddResult("Write Fault", "FAIL", tick)
            Else
                test.colResults(1).AddResult("Write Fault", "OK", tick)
            End If

            FltReg = locIO.GetRegister(24)

            test.colResults(1).AddResult("Write Fault Reg", FltReg, tick)

            newFltBuf = newFltBuf Or FltReg
            test.colResults(1).AddResult("Fault Register", newFltBuf, tick)
            Pr.ClearFaultRegister()
        Next tick

        Pr.SensEn = 0
        ' Sets the register 26 bits under mask 232 back to 255, pairing with the clear to 0 before
        ' the loop.
        locIO.SetRegBits(26, 232, 255)

        Hdw.PrWrRdMode = 1
        Hdw.OscSwitch = False

        Pr.RFHDV = VrfhdSetting
        Pr.FHDEN = 0
        Pr.Fault_BHV_Mode(0)
    End Sub

    Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize

        test.RegisterResult("Read Fault")
        test.RegisterResult("Read Fault Reg")
        test.RegisterResult("Write Fault")
        test.RegisterResult("Write Fault Reg")
        test.RegisterResult("Fault Register")
        test.RegisterResult("Placeholder (HEAD)")

    End Sub

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

End Class
