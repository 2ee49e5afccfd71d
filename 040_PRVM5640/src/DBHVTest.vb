Option Strict Off
Option Explicit On
Imports PreampBaseNET

''' <summary>
''' Binary-searches register 3 for the bias code where the head fault appears, then reports that
''' point in mV and the head resistance derived from it.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual), System.Runtime.InteropServices.ComVisible(True)> Public Class DBHVTest
    Implements PreampBaseNET.iPreampTest

	Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
		Dim current_bias As Short
		Dim bias_accum As Boolean
		Dim msb_value As Short
		Dim lsb_value As Short
		Dim Cnt As Short
		Dim rbell_mv As Short
		Dim old_hdnum As Short
        ' Saved because each search step selects head 7 and then switches back to this head.
        old_hdnum = Pr.HeadSelect

        CurHdw.PrWrRdMode = 1S
		Pr.FaultMode = True
		
		'Initialize Read Current and Push into Register
		Pr.InterfaceObj.SetRegBits((&H4S), (&H80S), (&H0S)) ' Initialize Constant Current Circuit
		Pr.InterfaceObj.SetRegBits((&H4S), (&H8S), (&H1S)) 'Enable 45uA sink current into head
		
        ' Each cycle restarts the search between codes 8 and 127 (&H8 and &H7F).
        For Cnt = 1 To CShort(test.Cycles)
            lsb_value = &H7FS
            msb_value = &H8S
            bias_accum = False
            ' No fault raises the lower bound, and a fault lowers the upper bound. The search ends
            ' when the midpoint stops moving. For example, 8 + (127 - 8) / 2 = 67.5, which CShort
            ' rounds to 68.
            Do While bias_accum = False
                'Get all retract voltages ON
                Pr.HeadSelect = 7

                Pr.InterfaceObj.SetRegBits((&H6S), (&HFFS), (&H0S)) 'Set register 06 to zero.
                Pr.HeadSelect = old_hdnum
                'Average MSB and LSB values
                current_bias = CShort((msb_value + ((lsb_value - msb_value) / 2)))
                'Push 45uA bias into register 03.  This sets the resistor divider to get 1.26mV
                'on the N-channel gate.
                Pr.InterfaceObj.SetRegBits((&H3S), (&H7FS), current_bias)
                'Check for head fault
                If CurHdw.PrFault = 0S Then
                    If msb_value = current_bias Then
                        'get DBHV
                        bias_accum = True
                    Else
                        msb_value = current_bias
                    End If
                Else
                    If lsb_value = current_bias Then
                        ' On a fault at the final step, the register is left one code below that
                        ' midpoint.
                        Pr.InterfaceObj.SetRegBits((&H3S), (&H7FS), CShort(((current_bias) - 1)))

                        bias_accum = True
                    Else
                        lsb_value = current_bias
                    End If
                End If
            Loop 
            'Save last register image of statistic values into result file
            rbell_mv = 6 * (Pr.InterfaceObj.GetRegister(&H3S) And &H7FS)

            ' DBHV is 6 mV per code in the low 7 bits of register 3. For example, code 50 gives
            ' 300 mV.
            test.colResults.Item(1).AddResult("DBHV (mV)", rbell_mv, Cnt)

            test.colResults.Item(1).AddResult("Read Bias (mA)", Pr.ReadBias, Cnt)
            
            ' mV divided by mA gives ohms. For example, 300 mV at 1.5 mA gives 200 ohms.
            test.colResults.Item(1).AddResult("Resistance (Ohm)", CSng(rbell_mv) / Pr.ReadBias, Cnt)
            'Set all retract voltages OFF so next test cant see them
            Pr.InterfaceObj.SetRegBits(&H3S, &H7FS, &H0S)
        Next Cnt
        'Disable 45uA sink current going into head
		Pr.InterfaceObj.SetRegBits((&H4S), (&H8S), (&H0S))
		Pr.FaultMode = False
		Pr.ReadBias = Pr.ReadBias

    End Sub

	Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
		'register each result - once per result.
		test.RegisterResult("DBHV (mV)")
		' These names must match the AddResult strings in Execute exactly.
		test.RegisterResult("Read Bias (mA)")
        test.RegisterResult("Resistance (Ohm)")
    End Sub

    Public ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = "DBHV Test"
        End Get
    End Property
End Class
