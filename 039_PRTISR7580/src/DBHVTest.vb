''' <summary>
''' Measures a value over repeated cycles by triggering a register read-back and scaling the reading
''' masked with &amp;HFF, then derives a resistance from it and the preamp's read bias. Bit 0 of
''' Pr.FeatureVector picks one of two result sets: a voltage reading divided by the bias current, or
''' a current reading that divides the bias voltage. Initialize must register the same names that
''' Execute later adds, so both methods test the same bit and FeatureVector must not change between
''' the two calls.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class DBHVTest

    Implements PreampBaseNET.iPreampTest
    Private mvarID As String 'local copy

    Public Sub New()
        MyBase.New()
        mvarID = "DBHV Test"
    End Sub

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim TestIO As PreampBaseNET.iPreampIO
        Dim mVal As Single
        Dim dVdbhv As Single
        Dim deltaV As Single
        Dim i As Short
        Dim ReadBiasVal As Single

        TestIO = Pr.InterfaceObj

        Try
            ' Scale factor for the voltage mode: a raw reading of 100 gives 94 mV.
            deltaV = 0.94
            Hdw.PrWrRdMode = PRRD
            ' Turned off for the measurement and turned back on in Finally, which also runs if a
            ' cycle throws.
            Pr.PreampABHV(False)


            For i = 1 To test.cycles
                TestIO.SetRegBits(31, 31, 2)
                gTimer.Wait(3 / 1000)
                ' The fixed waits separate the select write, the trigger write and the read-back.
                TestIO.SetRegBits(23, 8, 1)
                gTimer.Wait(10 / 1000)
                mVal = TestIO.GetRegBits(27, &HFF)


                If Not ((Pr.FeatureVector And 1) = 1) Then

                    dVdbhv = deltaV * mVal


                    test.colResults.Item(1).AddResult("DBHV (mV)", dVdbhv, i)
                    test.colResults.Item(1).AddResult("Read Bias (mA)", Pr.ReadBias, i)
                    If Pr.ReadBias <> 0 Then
                        test.colResults.Item(1).AddResult("Resistance (Ohm)", dVdbhv / Pr.ReadBias, i)
                    Else
                        ' A zero bias would make the division fail, so a fixed 1,000,000 is
                        ' recorded instead; the current mode below does the same.
                        test.colResults.Item(1).AddResult("Resistance (Ohm)", 1000000, i)

                    End If
                Else

                    ' Current mode: a reading of 100 gives 5.2 * 100 / 1000 = 0.52 mA.
                    ReadBiasVal = (5.2 * mVal) / 1000

                    test.colResults.Item(1).AddResult("DBHI (mA)", ReadBiasVal, i)
                    test.colResults.Item(1).AddResult("Read Bias (mV)", Pr.ReadBias, i)
                    If ReadBiasVal <> 0 Then
                        test.colResults.Item(1).AddResult("Resistance (Ohm)", Pr.ReadBias / ReadBiasVal, i)
                    Else
                        test.colResults.Item(1).AddResult("Resistance (Ohm)", 1000000, i)

                    End If

                End If

            Next i
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        Finally
            Pr.PreampABHV(True)
            Pr.PowerUp()
        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        If Not ((Pr.FeatureVector And 1) = 1) Then
            With test
                .RegisterResult("DBHV (mV)")
                .RegisterResult("Read Bias (mA)")

            End With
        Else
            With test
                .RegisterResult("DBHI (mA)")
                .RegisterResult("Read Bias (mV)")

            End With
        End If

        With test
            .RegisterResult("Resistance (Ohm)")

        End With

    End Sub

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

End Class
