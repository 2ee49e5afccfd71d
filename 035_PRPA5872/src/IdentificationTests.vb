Public Class IdentificationTests
    Implements PreampBaseNET.iPreampTest

    Dim mvarID As String = "Identification Tests"

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        '' Declare variables.
        Dim i As Short
        Dim Value As Short
        Dim myIO As PreampBaseNET.iPreampIO
        myIO = Main.Pr.InterfaceObj

        ' Each cycle reads register 6 again for every field.
        For i = 1 To test.Cycles
            '' Get value of vendor ID, write a message in the table.
            Value = myIO.GetRegBits(6, BitConverter.ToInt16(BitConverter.GetBytes(3S), 0))
            test.colResults.Item(1).AddResult("Vendor ID", Value, i)
            '' Get value of CID, write a message in the table.
            Value = myIO.GetRegBits(6, &H1C00S)
            ' CID is stored as a hex string, while the other fields are stored as numbers.
            test.colResults.Item(1).AddResult("CID", Hex(Value), i)
            '' Get value of revision number, write a message in the table.
            Value = myIO.GetRegBits(6, &H380S)
            test.colResults.Item(1).AddResult("Revision", Value, i)
            '' Get value of generation ID, write a message in the table.
            Value = myIO.GetRegBits(6, BitConverter.ToInt16(BitConverter.GetBytes(&HE000S), 0))
            test.colResults.Item(1).AddResult("Gen", Value, i)
        Next i
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Vendor ID")
        test.RegisterResult("CID")
        test.RegisterResult("Revision")
        test.RegisterResult("Gen")
    End Sub

    ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property
End Class
