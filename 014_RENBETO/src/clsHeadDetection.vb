' Detects which heads respond by selecting each one in turn. It checks the fault flag in read
' mode, then switches to write mode with the oscillator on and tests two register readbacks. Each
' cycle reports the number of detected heads, a bitmap of them and whether they match Pr.HdList.
' Head select, read bias and both FHDV settings are saved first and restored afterwards.
Imports System.Runtime.InteropServices
Imports PreampBaseNET

<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class clsHeadDetection
    Implements PreampBaseNET.iPreampTest
    Private mvarID As String = "Head Detection Tests"

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim Hdwd As Object
        Dim ok As String
        Dim ok1 As Short
        Dim cycles As Short
        Dim TotHd As Short, head As Short

        Dim Oldappmap As Double, tmp As Short, trdh As Short

        Hdwd = Hdw

        trdh = Pr.HeadSelect
        Call Pr.Fault_BHV_Mode(1)
        Oldappmap = Pr.ReadBias
        Dim WrFHDV As Single, rdfhdv As Single
        WrFHDV = Pr.WriteFHDV
        rdfhdv = Pr.ReadFHDV
        Pr.ReadBias = Pr.ReadBiasMin
        For cycles = 1 To test.Cycles
            ok = "OK"
            tmp = 0
            TotHd = 0
            For head = 0 To Pr.NumberOfHeads - 1
                ok1 = 0
                Pr.ReadFHDV = 0.3
                Pr.WriteFHDV = 0.3

                Pr.ClearFaultRegister()
                Pr.HeadSelect = head
                Hdwd.PrWrRdMode = 1

                If Hdwd.PrFault = 0S Then
                    ok1 = -1
                End If
                Hdwd.OscSwitch = True
                Hdwd.PrWrRdMode = 0

                ' Bitwise on Shorts: the first term is 1 when its readback equals 1, and ok1 is -1
                ' when no fault was seen. The test is therefore true when that readback is 1 and
                ' either no fault appeared or the second readback is 1; true means the head is not
                ' detected.
                If (-(Pr.InterfaceObj.GetRegBits(24, 16) = 1) And (ok1 Or (-(Pr.InterfaceObj.GetRegBits(24, 8) = 1)))) Then
                    If Pr.HdList(head) = True Then
                        ok = "FAIL"
                    End If
                Else
                    ' Each detected head adds its own bit, so heads 0 and 2 give 5 and a count of
                    ' 2.
                    TotHd = TotHd + 2 ^ head
                    tmp = tmp + 1
                    ' Fails when a detected head is not expected in HdList.
                    If -(Pr.HdList(head) = True) = 0 Then
                        ok = "FAIL"
                    End If
                End If
                ' Returns to read mode before the next head is selected.
                Hdwd.PrWrRdMode = 1

            Next
            test.colResults.Item(1).AddResult("Head Count", tmp, cycles)
            test.colResults.Item(1).AddResult("Binary Head Value", TotHd, cycles)
            test.colResults.Item(1).AddResult("Head Map Comp", ok, cycles)
        Next

        Pr.HeadSelect = trdh
        Call Pr.Fault_BHV_Mode(False)
        Pr.ReadFHDV = rdfhdv
        Pr.WriteFHDV = WrFHDV
        Pr.ReadBias = Oldappmap


        Hdwd = Nothing
    End Sub

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Head Count")
        test.RegisterResult("Binary Head Value")
        test.RegisterResult("Head Map Comp")

    End Sub
End Class
