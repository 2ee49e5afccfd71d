Public Class RFHDTest
    Implements PreampBaseNET.iPreampTest

    Dim mvarID As String = "FHD Test"

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        ' This name must match the name used when a result is added.
        test.RegisterResult("FHD Resistance (Ohm)")
    End Sub

    ''' <summary>
    ''' The heater (FHD) channel is selected and its resistance measured; the channel in use before
    ''' is selected again afterwards.
    ''' </summary>
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim saveChan As Q97Shared.MeasChannel = Pr.CurChannel
        Pr.CurChannel = HWCH.SelectMe()
        For j As Short = 1 To test.Cycles
            test.colResults.Item(1).AddResult("FHD Resistance (Ohm)", HWCH.MeasureR(0, 10), j)
        Next
        Pr.CurChannel = saveChan.SelectMe()
    End Sub

    ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property
End Class
