''' <summary>
''' Measures current at two read-voltage settings each cycle and reports a single-point resistance
''' from the first setting and a two-point resistance from the slope between the two. The voltage
''' setting and its enable are saved before the loop, forced on each cycle and restored in Finally.
''' Initialize's four names must match the ones Execute adds.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class FHDTest

    Implements PreampBaseNET.iPreampTest
    Private mvarID As String 'local copy

    Public Sub New()
        MyBase.New()
        mvarID = "FHD Test"
    End Sub

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim TestIO As PreampBaseNET.iPreampIO
        Dim Ith As Single = 0
        Dim deltaI As Single = 0.000285
        Dim i As Short
        Dim dVFHD As Single
        Dim dIFHD As Single
        Dim V1 As Single
        Dim V2 As Single
        Dim FHDV As Single
        Dim FHDEN As Short

        TestIO = Pr.InterfaceObj

        Try
            FHDV = Pr.RFHDV
            FHDEN = Pr.FHDEN

            Pr.Fault_BHV_Mode(1)

            Hdw.PrWrRdMode = PRRD

            For i = 1 To test.Cycles

                ' Each cycle starts from the saved setting, or 0.5 if it was zero, because the
                ' previous cycle left it at 0.9.
                If FHDV = 0 Then Pr.RFHDV = 0.5 Else Pr.RFHDV = FHDV
                Pr.FHDEN = 1

                ' First current measurement
                V1 = Pr.RFHDV

                TestIO.SetRegBits(31, 31, 4)
                gTimer.Wait(3 / 1000)
                TestIO.SetRegBits(23, 8, 1)
                gTimer.Wait(10 / 1000)

                ' A raw reading of 100 gives 0.0285, which is reported as 28500 under the uA
                ' label; with V1 = 0.5, the resistance is about 17.5.
                dVFHD = Ith + deltaI * TestIO.GetRegBits(27, &HFF)

                test.colResults.Item(1).AddResult("FHD Read Voltage (V)", V1, i)
                test.colResults.Item(1).AddResult("FHD Read Current (uA)", 1000000 * dVFHD, i)

                ' Substituted only to avoid dividing by zero; the substituted value also carries
                ' into the two-point difference below.
                If dVFHD = 0 Then dVFHD = 0.000001
                test.colResults.Item(1).AddResult("FHD Resistance (Ohm)", V1 / dVFHD, i)

                Pr.RFHDV = 0.9
                ' V2 is read back from the property rather than taken as 0.9, so the slope uses
                ' whatever value the setting reports.
                V2 = Pr.RFHDV

                TestIO.SetRegBits(31, 31, 4)
                gTimer.Wait(3 / 1000)
                TestIO.SetRegBits(23, 8, 1)
                gTimer.Wait(10 / 1000)
                dIFHD = Ith + deltaI * TestIO.GetRegBits(27, &HFF)

                If dIFHD - dVFHD <> 0 Then
                    ' With V1 0.5, V2 0.9 and readings of 100 then 150, the slope is 0.4 /
                    ' 0.01425, about 28.1; equal readings record 1,000,000 instead.
                    test.colResults.Item(1).AddResult("FHD Two Pt Resistance (Ohm)", (V2 - V1) / (dIFHD - dVFHD), i)
                Else
                    test.colResults.Item(1).AddResult("FHD Two Pt Resistance (Ohm)", 1000000, i)

                End If


            Next i
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)

        Finally
            Pr.PowerUp()
            Pr.RFHDV = FHDV
            Pr.FHDEN = FHDEN

        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        With test
            .RegisterResult("FHD Read Voltage (V)")
            .RegisterResult("FHD Read Current (uA)")
            .RegisterResult("FHD Resistance (Ohm)")
            .RegisterResult("FHD Two Pt Resistance (Ohm)")

        End With
    End Sub

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

End Class
