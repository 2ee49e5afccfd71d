Imports PreampBaseNET

''' <summary>
''' The writer channel is selected and its resistance measured at its bias; the channel in use
''' before is selected again afterwards.
''' </summary>
Public Class WriterResistance
    Implements iPreampTest
    Private mvarID As String = "Writer Resistance"

    Public ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("Writer Resistance (Ohm)")
    End Sub

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim saveChan As Q97Shared.MeasChannel = Pr.CurChannel
        Pr.CurChannel = WriteCH.SelectMe()
        For j As Short = 1 To test.Cycles
            test.colResults.Item(1).AddResult("Writer Resistance (Ohm)", WriteCH.MeasureR(0, 10), j)
        Next
        Hdw.PrWrRdMode = CShort(1)
        Pr.CurChannel = saveChan.SelectMe()
    End Sub
End Class
