Imports PreampBaseNET

''' <summary>
''' Read heater resistance: with the read heater on at 15 mW (unless a setting is already made), the
''' measurement mux (register 9, code 8) puts the heater reading on the register 6 converter, 0.749
''' Ohm per count.
''' </summary>
Public Class RFHDTest
    Implements iPreampTest
    Private mvarID As String = "RFHD Test"

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim io As iPreampIO = Pr.InterfaceObj
        Dim saveFHDEN As Short = Pr.FHDEN, saveRFHDP As Single = Pr.RFHDP
        Try
            Hdw.PrWrRdMode = PRRD
            If saveRFHDP = 0 Then Pr.RFHDP = 15
            Pr.FHDEN = 1
            For i As Integer = 1 To test.Cycles
                io.SetRegBits(9, &H3FS, 8)
                test.colResults.Item(1).AddResult("RFHD Resistance (Ohm)", 0.749 * io.GetRegBits(6, &HFFS), i)
            Next
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        Finally
            Pr.RFHDP = saveRFHDP
            Pr.FHDEN = saveFHDEN
            Pr.Fault_BHV_Mode(0)
        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("RFHD Resistance (Ohm)")
    End Sub
End Class
