' Probes each head slot to find installed heads and checks the findings against the expected list
' Pr.HdList. For each cycle and head it reads the fault flag in write mode, and if that shows
' nothing, again in read mode with bias and the oscillator on. A head counts as present when
' either check reports it. Each cycle reports the count, a bitmap with bit n set per present head,
' and OK or FAIL.
Option Strict Off
Option Explicit On

Imports PreampBaseNET
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual), System.Runtime.InteropServices.ComVisible(True)> Public Class clsHeadDetection
    Implements PreampBaseNET.iPreampTest
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim Devices As Object
        Dim Old_Hd_Num As Short
        Dim head_id As Short
        Dim fault_accum As Short
        Dim good_head_accum As Short
        Dim resultStr As String
        Dim i As Short

        Try
            'get global classes
            Devices = CurHdw

            Pr.FaultMode = True
            Old_Hd_Num = Pr.HeadSelect
            'head selection is not valid until in fault mode
            Pr.FaultMode = True

            'Repeat based on "Cycle" value
            For i = 1 To CShort(test.Cycles)
                'Initialize variables
                resultStr = "OK"
                ' The accumulators and the verdict restart each cycle, so each cycle's results
                ' stand alone.
                good_head_accum = 0
                fault_accum = 0

                'Loop through the number of heads
                For head_id = 0 To Pr.NumberOfHeads - 1

                    'Activate oscillator
                    Pr.InterfaceObj.SetRegBits(&H6S, &HFFS, &H0S)

                    'Switch to head head_id
                    Pr.HeadSelect = head_id

                    'Enable bias
                    Pr.InterfaceObj.SetRegBits(&H4S, &H2S, &H1S) 'Setting Read/Write bit and BiasEnable bit to 1
                    Pr.InterfaceObj.SetRegBits(&H4S, &H1S, &H1S) 'Setting Read/Write bit and BiasEnable bit to 1

                    Devices.BiasEnable = False
                    Devices.PrWrRdMode = 1S

                    'If a fault on the write side ...
                    If Devices.PrFault <> 0S Then
                        ' 2 ^ head_id is a Double converted back to Short, so heads 0 and 2
                        ' present give a bitmap of 1 + 4 = 5 and a count of 2.
                        good_head_accum = good_head_accum + (2 ^ head_id)
                        fault_accum = fault_accum + 1
                        ' FAIL when a head is found where the list expects none.
                        If Pr.HdList(head_id) = 0 Then
                            resultStr = "FAIL"
                        End If
                    Else
                        'Enable read pulse
                        Devices.BiasEnable = True
                        Devices.PrWrRdMode = 0S
                        Devices.OscSwitch = True

                        'check for read fault
                        If Devices.PrFault <> 1S Then
                            ' In read mode any fault value other than 1 also means a head; exactly
                            ' 1 means no head.
                            good_head_accum = good_head_accum + (2 ^ head_id)
                            fault_accum = fault_accum + 1
                            If Pr.HdList(head_id) = 0 Then
                                resultStr = "FAIL"
                            End If
                        Else
							' No head was found here, so FAIL if the list expects one.
							If Pr.HdList(head_id) = True Then 'check for false install
								resultStr = "FAIL"
							End If
                        End If
						
                        ' Returns to bias-off write mode before the next head; the write-fault
                        ' branch never left that state.
                        Pr.InterfaceObj.SetRegBits(&H4S, &H2S, &H1S)
                        Pr.InterfaceObj.SetRegBits(&H4S, &H1S, &H1S)
                        Devices.BiasEnable = False
                        Devices.PrWrRdMode = 1S
                    End If
                Next head_id
                test.colResults.Item(1).AddResult("Head Count", fault_accum, i)
                test.colResults.Item(1).AddResult("Binary Head Value", good_head_accum, i)
                test.colResults.Item(1).AddResult("Head Map Comp", resultStr, i)
            Next i
            Devices = Nothing
        Catch ex As Exception
            ExceptionHandler(ex, "execute", ID)
        Finally
            ' Runs even after an exception, so the earlier head choice and normal fault mode
            ' always come back.
            Pr.HeadSelect = Old_Hd_Num
            Pr.FaultMode = False
        End Try
    End Sub

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = "Head Detection Tests"
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Head Count")
        test.RegisterResult("Binary Head Value")
        test.RegisterResult("Head Map Comp")
    End Sub
End Class 'clsHeadDetection
