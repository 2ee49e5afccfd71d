' Two COM-visible tests run the preamp on the shared Main hardware objects. Each test's Initialize
' registers its result names, and its Execute later adds one value per name for every cycle to
' test.colResults.Item(1). HeadDetection steps through each head in Pr.HdList, reads fault
' responses and compares them with the list's first column. PassiveCompTests reads capacitance to
' ground on two channels. Both Finally blocks put the hardware settings they changed back. Option
' Strict Off permits the late-bound calls on test and qstHdw.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports PreampBaseNET

<ClassInterface(ClassInterfaceType.AutoDual), _
 ComVisible(True)> _
Public Class HeadDetection
    Implements iPreampTest

    Private mvarID As String = "Head Detection Tests"

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("Head Count")
        test.RegisterResult("Binary Head Value")
        test.RegisterResult("Head Map Comp")
    End Sub

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim ihdc, bhdv As Integer
        Dim headsel As Short
        Dim io As iPreampIO
        Dim head As Short
        Dim RFHDV, WFHDV As Single
        Dim opt As String
        Dim FHDEN As Short
        Dim CYCLE As Short

        ' Assigned before Try so the Finally block can use io even if the test throws.
        io = Main.Pr.InterfaceObj

        ' When siminterface is defined the loop is compiled out and only the Finally restore runs.
        Try
#If Not siminterface Then
            Dim qstHdw As Object = Main.Hdw
            ' The original settings are saved here so Finally can write them back unchanged, even
            ' a zero threshold that is raised to 0.5 below.
            headsel = Main.Pr.HeadSelect
            RFHDV = Main.Pr.RFHDV
            WFHDV = Main.Pr.WFHDV
            FHDEN = Main.Pr.FHDEN

            Pr.Fault_BHV_Mode(1)

            If RFHDV = 0 Then
                Pr.RFHDV = 0.5
            End If

            If WFHDV = 0 Then
                Pr.WFHDV = 0.5
            End If

            For CYCLE = 1 To test.Cycles
                opt = "OK"
                ' Results restart each cycle. bhdv sets bit 2^head for every counted head, so
                ' counting heads 0 and 2 gives 1 + 4 = 5, and ihdc gives 2.
                bhdv = 0 : ihdc = 0
                io.SetRegBits(&H1A, 1, 0)

                For head = 0 To Pr.HdList.Rows.Count - 1
                    io.SetRegBits(&H1A, &H20, 0)
                    io.SetRegBits(&H1A, 8, 1)

                    Pr.FHDEN = 0

                    Pr.Headselect = head
                    Pr.ClearFaultRegister()
                    io.SetRegBits(&H1A, 4, 0)
                    qstHdw.PrWrRdMode = PRRD

                    ' First check, with FHDEN off in read mode: any fault counts the head. A head
                    ' counted when its HdList column 0 is false makes the cycle FAIL.
                    If qstHdw.PrFault <> 0S Then
                        bhdv = bhdv + 2 ^ head
                        ihdc = ihdc + 1
                        If CBool(Pr.HdList.Rows.Item(head).Item(0)) Then

                        Else
                            opt = "FAIL"
                        End If
                    Else
                        ' Second check, with FHDEN on and the oscillator switched on: after the
                        ' write, read, write sequence the fault must be exactly 1, or the head is
                        ' counted.
                        Pr.FHDEN = 1
                        qstHdw.OscSwitch = True
                        qstHdw.PrWrRdMode = PRWR
                        qstHdw.PrWrRdMode = PRRD

                        qstHdw.PrWrRdMode = PRWR

                        If qstHdw.PrFault <> 1S Then
                            bhdv = bhdv + 2 ^ head
                            ihdc = ihdc + 1
                            If CBool(Pr.HdList.Rows.Item(head).Item(0)) Then

                            Else
                                opt = "FAIL"
                            End If
                        Else
                            ' Third check, after changing register bits and raising RFHDV to 0.7:
                            ' a fault counts the head. No fault is a FAIL only when column 0 is
                            ' true.
                            Pr.FHDEN = 0
                            io.SetRegBits(&H1A, &H20, 1)
                            io.SetRegBits(&H1A, 4, 1)
                            io.SetRegBits(&H1A, 8, 0)
                            Pr.ClearFaultRegister()
                            qstHdw.PrWrRdMode = PRRD
                            Pr.RFHDV = 0.7
                            Pr.FHDEN = 1
                            If qstHdw.PrFault <> 0S Then
                                bhdv = bhdv + 2 ^ head
                                ihdc = ihdc + 1
                                If CBool(Pr.HdList.Rows.Item(head).Item(0)) Then

                                Else
                                    opt = "FAIL"
                                End If
                            Else
                                If CBool(Pr.HdList.Rows.Item(head).Item(0)) Then
                                    opt = "FAIL"
                                End If
                            End If
                            ' Puts back the per-head threshold, or 0.5 if it was zero, before the
                            ' next head.
                            If RFHDV = 0 Then Pr.RFHDV = 0.5 Else Pr.RFHDV = RFHDV
                        End If

                        qstHdw.PrWrRdMode = PRRD
                    End If

                Next

                test.colResults.Item(1).AddResult("Head Count", ihdc, CYCLE)
                test.colResults.Item(1).AddResult("Binary Head Value", bhdv, CYCLE)
                test.colResults.Item(1).AddResult("Head Map Comp", opt, CYCLE)
            Next
            qstHdw = Nothing
#End If
        Catch ex As Exception
            ' The exception is reported and not rethrown, so the caller sees only the results
            ' already added.
            Main.ExceptionHandler("Execute", ex, ID)
        Finally
            ' Restores the &H1A bits to 1 and the saved head select, enable and thresholds after
            ' PowerUp.
            io.SetRegBits(&H1A, &H20, 1)
            io.SetRegBits(&H1A, 8, 1)
            io.SetRegBits(&H1A, 4, 1)
            io.SetRegBits(&H1A, 1, 1)

#If Not siminterface Then
            Main.Hdw.OscSwitch = False
#End If
            Pr.ClearFaultRegister()
            Pr.Headselect = headsel
            Pr.PowerUp()
            Pr.FHDEN = FHDEN
            Pr.RFHDV = RFHDV
            Pr.WFHDV = WFHDV
        End Try

    End Sub

End Class

<ClassInterface(ClassInterfaceType.AutoDual), _
ComVisible(True)> _
Public Class PassiveCompTests
    Implements iPreampTest

    Private mvarID As String = "Passive Component Tests"

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim VCC_CAP_UF, VEE_CAP_UF As Single
        Dim chan, CYCLE As Short

        ' Set before Try so the Finally always clears it. With no Catch, a read failure propagates
        ' to the caller.
        Hdw.PtPtMode = True

        Try
            For CYCLE = 1 To test.Cycles
                ' Channel 19 gives the VCC value and channel 23 the VEE value, recorded per cycle.
                chan = 19
                VCC_CAP_UF = Hdw.HReadCapToGnd(chan)
                chan = 23
                VEE_CAP_UF = Hdw.HReadCapToGnd(chan)

                test.colResults.Item(1).AddResult("VCC Cap (uF)", VCC_CAP_UF, CYCLE)
                test.colResults.Item(1).AddResult("VEE Cap (uF)", VEE_CAP_UF, CYCLE)
            Next CYCLE
        Finally
            Hdw.PtPtMode = False
        End Try
    End Sub

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("VCC Cap (uF)")
        test.RegisterResult("VEE Cap (uF)")
    End Sub
End Class
