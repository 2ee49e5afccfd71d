Imports PreampBaseNET

''' <summary>
''' Writer resistance: the voltage on the MR channel in write mode over the write current. A reading
''' under 1 Ohm is taken again once with the other write stop polarity.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)>
<System.Runtime.InteropServices.ComVisible(True)>
Public Class WriterResistance
    Implements iPreampTest
    Private mvarID As String = "Writer Resistance"

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim V As Single
        ' The host's polarity is saved so the Finally block can put it back.
        Dim Polarity As Short = qst.SynthBoardParameters.WriteStopPolarity
        Try
            ' Fault mode 1 and the oscillator off are set once, before all cycles.
            Pr.Fault_BHV_Mode(1)
            Hdw.OscSwitch = False
            Hdw.PrWrRdMode = PRWR
            For i As Short = 1 To test.Cycles
                qst.SynthBoardParameters.WriteStopPolarity = 0
                ' The reading times 1000 over the write current: a reading of 0.3 with
                ' WriteCurrent 30 gives 300 / 30 = 10.
                V = (Hdw.HReadLoGain(Hdw.MRChannel, 10) * 1000) / Pr.WriteCurrent
                ' Each cycle starts at polarity 0; a result under 1 is read once more at polarity
                ' 1, and that second value is recorded even if it is still under 1.
                If V < 1 Then
                    qst.SynthBoardParameters.WriteStopPolarity = 1
                    V = (Hdw.HReadLoGain(Hdw.MRChannel, 10) * 1000) / Pr.WriteCurrent
                End If
                test.colResults.Item(1).AddResult("Writer Resistance (Ohm)", V, i)
            Next
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        Finally
            ' Runs on success or exception: read mode, the saved polarity and BHV mode 0 are
            ' restored.
            Hdw.PrWrRdMode = PRRD
            qst.SynthBoardParameters.WriteStopPolarity = Polarity
            Pr.Fault_BHV_Mode(0)
        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("Writer Resistance (Ohm)")
    End Sub
End Class
