''' <summary>
''' Card on a clsQSTG5 board; Initialize stores the board in QSTBrd, then runs base initialization
''' with that board's objIF and slot.
''' </summary>
Public Class clsQSTG5DTCard
    Inherits clsUnknownDevice

    Public Property QSTBrd As clsQSTG5
    Public Overridable Overloads Sub Initialize(ByRef mb As clsQSTG5, slotnum As Short)
        QSTBrd = mb
        With mb
            MyBase.Initialize(.objIF, slotnum)
        End With
    End Sub

End Class
