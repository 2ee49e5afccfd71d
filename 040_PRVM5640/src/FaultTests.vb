' Runs the preamp fault-detection check as a pluggable test and records eleven named results per
' cycle. Initialize registers the result names on the test object. Execute then loops test.Cycles
' times, driving the shared Pr preamp and CurHdw hardware objects through a read phase and then a
' write phase. After each phase it samples the hardware fault line and decodes bits of register 6.
' A Finally block puts the hardware back in read mode with bias and oscillator off and fault mode
' cleared, whether or not a cycle throws.
Imports PreampBaseNET
Imports PreampBaseNET.modCommon
Imports PreampBaseNET.PreampTest
Imports PreampBaseNET.modSerialIO
Imports PreampBaseNET.modDeclares
Imports PreampBaseNET.modConstants
Imports PreampBaseNET.modPreampMain

Imports PreampBaseNET.Preamp
Imports PreampBaseNET.Hardware

<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class FaultTests
    Implements iPreampTest

    ''' <summary>
    ''' The ID is also passed to ExceptionHandler, so a failure in Execute is reported against this
    ''' test.
    ''' </summary>
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return "Fault Tests"
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim CurCycle As Short
        Dim Result As Short
        Dim FaultReg As Short
        Dim HotFlt As Short
        Dim VccVddFlt As Short
        Dim MrOpenFlt As Short
        Dim MrShortFlt As Short
        Dim HeadFlt As Short
        Dim WrOpenFlt As Short
        Dim WrShortFlt As Short
        Dim WrFreqFlt As Short
        Dim PrFault As Short
        Dim OscFault As Short
        Dim OldHead As Short

        Try
            Dim Hdw As Object = CurHdw

            Pr.FaultMode = True

            ' The head selected on entry is saved so each cycle can briefly switch to head 7 and
            ' then return to it.
            OldHead = Pr.HeadSelect

            Pr.FaultMode = True

            For CurCycle = 1 To test.Cycles
                ' While head 7 is selected, register 6 is written with mask 255 and value 0,
                ' clearing all its bits before this cycle's checks; the saved head is then
                ' reselected.
                Pr.HeadSelect = 7
                Pr.InterfaceObj.SetRegBits(6, 255, 0)
                Pr.HeadSelect = OldHead

                ' The flags are reset every cycle because each is assigned only inside a branch
                ' that may not run; an untaken branch leaves its flags at 0.
                HotFlt = 0
                Result = 0
                VccVddFlt = 0
                MrOpenFlt = 0
                MrShortFlt = 0
                HeadFlt = 0
                WrOpenFlt = 0
                WrShortFlt = 0
                WrFreqFlt = 0

                ' Tests VLC-1704 as well
                Pr.InterfaceObj.SetRegBits(4, 2, 1)
                Pr.InterfaceObj.SetRegBits(4, 1, 1)

                ' Read phase: bias off and PrWrRdMode 1. The fault line is kept in PrFault for the
                ' Read Fault result, and register bits are decoded only when the line reads 0.
                Hdw.BiasEnable = False
                Hdw.PrWrRdMode = 1

                PrFault = Hdw.PrFault

                If Hdw.PrFault = 0 Then
                    FaultReg = Pr.InterfaceObj.GetRegister(6)
                    ' Register 6 masks map to results: 128 Hot, 2 Low Vcc/Vdd, 4 Open MR Head, 8
                    ' Shorted MR Head.
                    HotFlt = Pr.InterfaceObj.GetRegBits(6, 128)
                    ' HeadFlt becomes 1 only when the whole of register 6 reads zero.
                    If Pr.InterfaceObj.GetRegister(6) = 0 Then HeadFlt = 1
                    VccVddFlt = Pr.InterfaceObj.GetRegBits(6, 2)
                    MrOpenFlt = Pr.InterfaceObj.GetRegBits(6, 4)
                    MrShortFlt = Pr.InterfaceObj.GetRegBits(6, 8)
                End If

                ' Write phase: bias on, PrWrRdMode 0 and the oscillator switched on. The fault
                ' line is kept in OscFault, and masks 16, 32 and 64 of register 6 are decoded only
                ' when it reads exactly 1.
                Hdw.BiasEnable = True
                Hdw.PrWrRdMode = 0

                Hdw.OscSwitch = True
                OscFault = Hdw.PrFault
                If Hdw.PrFault = 1 Then
                    FaultReg = Pr.InterfaceObj.GetRegister(6)
                    WrOpenFlt = Pr.InterfaceObj.GetRegBits(6, 16)
                    WrShortFlt = Pr.InterfaceObj.GetRegBits(6, 32)
                    WrFreqFlt = Pr.InterfaceObj.GetRegBits(6, 64)
                End If

                ' Any nonzero PrFault counts as true, so the read phase is reported OK when the
                ' line was asserted. The write phase is reported FAIL only when OscFault equals 1.
                If PrFault Then
                    test.colResults.Item(1).AddResult("Read Fault", "OK", CurCycle)
                Else
                    test.colResults.Item(1).AddResult("Read Fault", "FAIL", CurCycle)
                End If

                If OscFault = 1 Then
                    test.colResults.Item(1).AddResult("Write Fault", "FAIL", CurCycle)
                Else
                    test.colResults.Item(1).AddResult("Write Fault", "OK", CurCycle)
                End If

                ' Every result goes to the first result collection, keyed by name and tagged with
                ' the cycle number.
                test.colResults.Item(1).AddResult("Invalid Head Select", HeadFlt, CurCycle)

                test.colResults.Item(1).AddResult("Fault Register", FaultReg, CurCycle)

                test.colResults.Item(1).AddResult("Hot", HotFlt, CurCycle)

                test.colResults.Item(1).AddResult("Low Vcc/Vdd", VccVddFlt, CurCycle)

                test.colResults.Item(1).AddResult("Open MR Head", MrOpenFlt, CurCycle)

                test.colResults.Item(1).AddResult("Shorted MR Head", MrShortFlt, CurCycle)

                test.colResults.Item(1).AddResult("Open Write Head", WrOpenFlt, CurCycle)

                test.colResults.Item(1).AddResult("Shorted Write Head", WrShortFlt, CurCycle)

                test.colResults.Item(1).AddResult("Low Write Frequency", WrFreqFlt, CurCycle)
            Next CurCycle

            Hdw = Nothing

        Catch ex As Exception
            ' An exception ends the cycle loop. Results added for earlier cycles remain, and
            ' Finally still restores the hardware.
            Call ExceptionHandler(ex, "Execute", ID)
        Finally
            ' Runs on success and on failure, so the next test starts with fault mode off, read
            ' mode selected, bias disabled and the oscillator off.
            With CurHdw
                Pr.FaultMode = False
                .PrWrRdMode = 1
                .BiasEnable = 0
                .OscSwitch = False

            End With
        End Try
    End Sub

    ''' <summary>
    ''' Registers the same eleven strings that Execute passes to AddResult, although in a different
    ''' order.
    ''' </summary>
    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize

        test.RegisterResult("Read Fault")

        test.RegisterResult("Write Fault")

        test.RegisterResult("Fault Register")

        test.RegisterResult("Hot")

        test.RegisterResult("Low Vcc/Vdd")

        test.RegisterResult("Open MR Head")

        test.RegisterResult("Shorted MR Head")

        test.RegisterResult("Invalid Head Select")

        test.RegisterResult("Open Write Head")

        test.RegisterResult("Shorted Write Head")

        test.RegisterResult("Low Write Frequency")
    End Sub
End Class
