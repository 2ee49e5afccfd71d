<System.Runtime.InteropServices.ComVisible(True)> <System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> Public Class WriteRes
    Implements PreampBaseNET.iPreampTest

    Private mvarID As String

    Public Sub New()

        ' Set the Test Name
        mvarID = "Write Resistance Test"

    End Sub

    Public Sub Execute(ByRef Test As Object) Implements PreampBaseNET.iPreampTest.Execute

        Dim i As Short
        Dim V As Single
        Dim Polarity As Short

        Dim BHV_Mode As Int16
        'Clear to Zero Since NOT Running BHV
        BHV_Mode = 0
        Pr.Fault_BHV_Mode(BHV_Mode)


        'Set the Write Resistance Testing Mode in DIO
        Hdw.PrWrRdMode = PrWrRdMode.PR_WRITE_RESISTANCE


        'Set the Write Stop Polarity for the Test
        Polarity = qst.SynthBoardParameters.WriteStopPolarity

        'Start the For Loop of Write Resistance Cycles
        For i = 1 To Test.Cycles

            'Set the Pismo Chip to Read Polarity before each individual test cycle
            qst.SynthBoardParameters.WriteStopPolarity = 0


            ' Scale the reading by 1000 and divide by the write current, e.g. a reading of 0.5 at
            ' a write current of 40 gives 12.5.
            V = (Hdw.HReadLoGain(Hdw.MRChannel, 10) * 1000) / Pr.WriteCurrent

            ' Below 1 Ohm, retry once with stop polarity 1 and keep that second value even if it
            ' is still low.
            If V < 1 Then

                qst.SynthBoardParameters.WriteStopPolarity = 1
                V = (Hdw.HReadLoGain(Hdw.MRChannel, 10) * 1000) / Pr.WriteCurrent

            End If

            ' Both names must match those registered in Initialize.
            Test.colResults.Item(1).AddResult("Write Resistance (Ohm)", V, i)
            Test.colResults.Item(1).AddResult("Writer Resistance (Ohm)", V, i)

        Next i

        ' Clear the Write Resistance Testing Mode in DIO
        Hdw.PrWrRdMode = PrWrRdMode.PR_NONE_SESS

        'Clear to Zero Since NOT Running BHV
        BHV_Mode = 0
        Pr.Fault_BHV_Mode(BHV_Mode)

        ' Restore the polarity saved before the loop, since each cycle forces it to 0 or 1.
        qst.SynthBoardParameters.WriteStopPolarity = Polarity

    End Sub

    Public Sub Initialize(ByRef Test As Object) Implements PreampBaseNET.iPreampTest.Initialize

        ' Register your test measurement variables
        Test.RegisterResult("Write Resistance (Ohm)")
        Test.RegisterResult("Writer Resistance (Ohm)")

    End Sub

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID

        Get
            Return mvarID
        End Get

    End Property

End Class
