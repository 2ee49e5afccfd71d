''' <summary>
''' Card under a clsUnivInterf parent; Initialize stores the parent in UIParent, then runs base
''' initialization with the parent's objIF and slot.
''' </summary>
Public Class clsUIDTCard
    Inherits clsUnknownDevice

    Public Property UIParent As clsUnivInterf
    Public Overridable Overloads Sub Initialize(ByRef mb As clsUnivInterf, slotnum As Short)
        UIParent = mb
        With mb
            MyBase.Initialize(.objIF, slotnum)
        End With
    End Sub
End Class
