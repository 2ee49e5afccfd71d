''' <summary>
''' Derives the write resistance in each cycle from the register 27 readback, using a gain and
''' offset chosen by preamp ID and the programmed write current. It first switches ABHV and the
''' oscillator off and enters write mode. Each cycle triggers a reading with stop polarity 1 and
''' waits about 1 ms. If the result is under 1 ohm, it repeats the reading once with polarity 0.
''' Read mode, fault mode 0 and the saved polarity are restored at the end.
''' </summary>
Public Class WriteRes
    Implements PreampBaseNET.iPreampTest

    Private mvarID As String = "Write Resistance Test"
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

    Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute

        Dim Timer0 As Double
        Dim R_Write As Single
        Dim head As Integer
        Dim io = Pr.InterfaceObj
        Dim sOffset As Single
        Dim sGain As Single
        Dim origPolarity As Integer

        Pr.PreampABHV(False)
        If Pr.ID = "TISR5580B" Or Pr.ID = "TISR5580A6_B4" Or Pr.ID = "TISR5580A6_B4-V" Then
            sGain = 1.25
            sOffset = 0.2
        ElseIf Pr.ID = "TISR5580" Or Pr.ID = "TISR5580-V" Then
            sGain = 0.95
            sOffset = 0.15
        Else
            sGain = 0.92
            sOffset = 0.2
        End If

        Hdw.OscSwitch = False
        Hdw.PrWrRdMode = 0
        io.SetRegBits(31, 31, 3)
        origPolarity = qst.SynthBoardParameters.WriteStopPolarity
        ' The loop variable counts cycles and serves as the result's cycle index; it is not a head
        ' number.
        For head = 1 To test.Cycles
            qst.SynthBoardParameters.WriteStopPolarity = 1
            io.SetRegBits(23, 8, 1)
            Timer0 = Timer
            ' Busy-waits about 1 ms. Timer counts seconds since midnight, so the loop exits early
            ' if that count wraps.
            Do While Timer - Timer0 < 0.001
                If Timer < Timer0 Then Exit Do
            Loop
            ' Resistance = (sGain × code − sOffset × I) / I. For example, gain 0.95, offset 0.15,
            ' code 100 and current 40 give (95 − 6) / 40 = 2.225.
            R_Write = sGain * io.GetRegBits(27, 255) - sOffset * Pr.WriteCurrent
            R_Write = R_Write / Pr.WriteCurrent
            ' The opposite-polarity result replaces the first one, whatever its value.
            If R_Write < 1 Then
                qst.SynthBoardParameters.WriteStopPolarity = 0
                io.SetRegBits(23, 8, 1)
                Timer0 = Timer
                Do While Timer - Timer0 < 0.001
                    If Timer < Timer0 Then Exit Do
                Loop
                R_Write = sGain * io.GetRegBits(27, 255) - sOffset * Pr.WriteCurrent
                R_Write = R_Write / Pr.WriteCurrent
            End If
            test.colResults(1).AddResult("Write Resistance (Ohm)", R_Write, head)
        Next
        Hdw.PrWrRdMode = 1
        Pr.Fault_BHV_Mode(0)
        qst.SynthBoardParameters.WriteStopPolarity = origPolarity
    End Sub

    Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Write Resistance (Ohm)")
    End Sub
End Class
