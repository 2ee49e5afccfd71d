' Sets ptptmode, reads pin 12 to ground once per cycle, stores the value under the name that
' Initialize registers, then clears ptptmode.
Imports PreampBaseNET
Public Class HMATest
    Implements iPreampTest

    Private mvarID As String = "HMA Test"

    ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize

        test.RegisterResult("HMA Resistance (Ohm)")

    End Sub

    Sub Execute(ByRef test As Object) Implements iPreampTest.Execute


        'Put head in the Temperature measurement mode
        Hdw.ptptmode = True

        Dim ResVolt As Single
        Dim cntr As Integer
        Dim PinNum As Integer

        For cntr = 1 To test.Cycles
            PinNum = 12

            ' Whatever HReadPinToGnd leaves in ResVolt is stored without scaling, unlike FHDTest,
            ' which converts its register reading.
            Hdw.HReadPinToGnd(PinNum, 0, ResVolt)

            test.colResults.Item(1).AddResult("HMA Resistance (Ohm)", ResVolt,cntr)

        Next cntr
        Hdw.ptptmode = False
    End Sub

End Class
