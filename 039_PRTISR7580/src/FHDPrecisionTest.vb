''' <summary>
''' Records one resistance figure per cycle, built from a 10-bit code split across two register
''' reads. The read-voltage setting and its enable are saved first and restored in Finally.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class FHDPrecisionTest

    Implements PreampBaseNET.iPreampTest

    Private mvarID As String 'local copy

    Public Sub New()
        MyBase.New()
        mvarID = "FHD Precision Test"
    End Sub

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute

        Dim TestIO As PreampBaseNET.iPreampIO
        Dim mValHigh As Integer
        Dim mValLow As Integer
        Dim Ith As Single = 0
        Dim deltaI As Single = 0.4
        Dim i As Short
        Dim Istring As Single
        Dim FHDV As Single
        Dim FHDEN As Short

        TestIO = Pr.InterfaceObj

        Try
            FHDV = Pr.RFHDV
            FHDEN = Pr.FHDEN

            Pr.Fault_BHV_Mode(1)

            Hdw.PrWrRdMode = PRRD

            ' A zero setting is replaced by 0.5 for the duration of the test, and the saved value
            ' is written back afterward.
            If FHDV = 0 Then Pr.RFHDV = 0.5

            For i = 1 To test.Cycles
                'Read FHD String

                TestIO.SetRegBits(31, 31, 5)
                gTimer.Wait(3 / 1000)
                TestIO.SetRegBits(23, 8, 1)
                gTimer.Wait(10 / 1000)
                mValHigh = TestIO.GetRegBits(27, &HFF)
                mValLow = TestIO.GetRegBits(124, 3)

                ' Multiplying by 4 moves mValHigh up two bits, so Or puts mValLow (masked with 3)
                ' into the bottom bits; high 10 and low 2 give 42, and 42 times 0.4 is 16.8.
                Istring = Ith + deltaI * ((mValHigh * 4) Or mValLow)
                test.colResults.Item(1).AddResult("FHD Precision Resistance (Ohm)", Istring, i)

            Next i
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)

        Finally
            ' Runs even after an exception, so the preamp is powered up and both saved settings
            ' are restored whatever happened.
            Pr.PowerUp()
            Pr.RFHDV = FHDV
            Pr.FHDEN = FHDEN

        End Try
    End Sub


    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        With test
            .RegisterResult("FHD Precision Resistance (Ohm)")
        End With
    End Sub

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

End Class
