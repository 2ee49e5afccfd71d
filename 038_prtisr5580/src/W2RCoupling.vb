''' <summary>
''' Measures how far the channel 0 low-gain reading moves when write mode and the selected head's
''' register bits are switched on, compared with a baseline taken once before the loop. Each cycle
''' sets the registers, takes a reading, subtracts the baseline and records the difference in mV. It
''' then clears those bits and returns to read mode. The write stop polarity is saved first and
''' restored after the last cycle.
''' </summary>
Public Class W2RCoupling
    Implements PreampBaseNET.iPreampTest

    Private mvarID As String = "W2R Interconnect Coupling Test"
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

    Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute

        Dim mV0 As Single
        Dim mV1 As Single
        Dim i As Integer
        Dim io = Pr.InterfaceObj
        Dim origStopState As Integer

        origStopState = qst.SynthBoardParameters.WriteStopPolarity
        io.SetRegBits(23, 1, 0)
        io.SetRegBits(31, 31, 0)
        ' The value here is in volts. It becomes mV only when it is multiplied by 1000 at
        ' recording.
        mV0 = (Hdw.HReadLoGain(0, 10) + Hdw.GetLowGainOffs(0) / 1000) * Hdw.ResistanceGainNew(0) * 2 /
            qst.HSABuffBoardParams.DCGain
        io.SetRegBits(31, 31, 2)
        io.SetRegBits(23, 1, 1)
        For i = 1 To test.Cycles
            Hdw.PrWrRdMode = 0
            qst.SynthBoardParameters.WriteStopPolarity = 0
            io.SetRegBits(85, 64, 1)
            io.SetRegBits(30, 128, 1)
            io.SetRegBits(32, 26, 13)
            ' Heads 0 to 7 get a one-hot value in register 33, so head 3 writes 8. Heads 8 and 9
            ' use the 192 mask of register 32 instead. Any other value sets no head bit.
            Select Case Pr.HeadSelect
                Case 0
                    io.SetRegBits(33, 255, 1)
                Case 1
                    io.SetRegBits(33, 255, 2)
                Case 2
                    io.SetRegBits(33, 255, 4)
                Case 3
                    io.SetRegBits(33, 255, 8)
                Case 4
                    io.SetRegBits(33, 255, 16)
                Case 5
                    io.SetRegBits(33, 255, 32)
                Case 6
                    io.SetRegBits(33, 255, 64)
                Case 7
                    io.SetRegBits(33, 255, 128)
                Case 8
                    io.SetRegBits(32, 192, 1)
                Case 9
                    io.SetRegBits(32, 192, 2)
            End Select
            mV1 = (Hdw.HReadLoGain(0, 10) + Hdw.GetLowGainOffs(0) / 1000) * Hdw.ResistanceGainNew(0) * 2 /
                qst.HSABuffBoardParams.DCGain
            mV1 = mV1 - mV0
            test.colResults(1).AddResult("ABHV Voltage (mV)", mV1 * 1000, i)
            io.SetRegBits(33, 255, 0)
            ' Mask 218 is 26 + 192, so this one write clears both the field set earlier in the
            ' cycle and the bits used for heads 8 and 9.
            io.SetRegBits(32, 218, 0)
            io.SetRegBits(30, 128, 0)
            io.SetRegBits(85, 64, 0)
            Hdw.PrWrRdMode = 1
        Next i
        qst.SynthBoardParameters.WriteStopPolarity = origStopState
    End Sub

    Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("ABHV Voltage (mV)")
    End Sub
End Class
