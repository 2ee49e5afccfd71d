Imports PreampBaseNET

''' <summary>
''' Runs the chip's auto-calibration as PowerUp does (up to three pulses on register 29 &amp;H1000,
''' done bit &amp;H800) and reports whether it finished and the gain exponent it left (bits 15-13).
''' </summary>
Public Class AutoCalTest
    Implements iPreampTest
    Private mvarID As String = "AutoCal Test"

    Public ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim io As iPreampIO = Main.Pr.InterfaceObj
        Dim done As Short
        Try
            For i As Integer = 1 To test.Cycles
                Main.Pr.IdleMode(-1)
                For cali As Integer = 1 To 3
                    io.SetRegBits(29, &H1000S, 1)
                    gTimer.Wait(1)
                    done = io.GetRegBits(29, &H800S)
                    If done = 1 Then Exit For
                Next
                Main.Pr.IdleMode(0)
                test.colResults.Item(1).AddResult("AutoCal Done", If(done = 1, "OK", "Fail"), i)
                test.colResults.Item(1).AddResult("AutoCal Gain Code", io.GetRegBits(29, &HE000S), i)
            Next
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        Finally
            ' PowerUp runs the calibration again and rescales the preamp gain from its result.
            Main.Pr.PowerUp()
        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("AutoCal Done")
        test.RegisterResult("AutoCal Gain Code")
    End Sub
End Class
