''' <summary>
''' Series resistor box of the tester: WhichOhm selects the resistor put in circuit, and
''' ResistorConnected tells whether a box is attached (none is, until a driver sets it).
''' </summary>
Public Class clsResistors
    Public ResistorConnected As Boolean
    Public WhichOhm As Short
End Class
