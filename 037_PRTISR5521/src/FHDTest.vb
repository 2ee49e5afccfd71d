' Produces one resistance result per cycle from a register reading. Execute saves RFHDV and FHDEN,
' forces fixed values, writes register 9, converts each register 6 reading to ohms, then restores
' the saved settings. Initialize must run first, because it registers the result name that Execute
' uses.
Imports PreampBaseNET

Public Class FHDTest
    Implements iPreampTest

    Private mvarID As String = "FHD Test"

    Sub Execute(ByRef test As Object) Implements iPreampTest.Execute

        Dim cntr As Integer

        Dim FHDCollected As Single

        Dim io As iPreampIO
        Dim FHDTC As Single
        Dim FHDTCI As Single
        Dim temp_res As Single
        Dim fhden_temp As Integer

        io = Pr.InterfaceObj

        FHDTC = 0.01104
        FHDTCI = 0.0
        Hdw.PrWrRdMode = 1

        temp_res = Pr.RFHDV
        fhden_temp = Pr.FHDEN
        Pr.FHDEN = 1
        Pr.RFHDV = 0.9936
        For cntr = 1 To test.Cycles
            io.SetRegBits(9, &H3F, 8)
            ' The masked reading runs from 0 to 255 and is scaled by 0.01104 × 72 = 0.79488 ohms
            ' per count, plus a zero offset, so a reading of 100 gives 79.488 ohms.
            FHDCollected = FHDTC * 72 * io.GetRegBits(6, 255) + FHDTCI
            test.colResults.Item(1).AddResult("FHD Resistance (Ohm)", FHDCollected, cntr)
        Next cntr

        Pr.RFHDV = temp_res
        Pr.FHDEN = fhden_temp
        Pr.Fault_BHV_Mode(0)

    End Sub

    Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("FHD Resistance (Ohm)")
    End Sub


    ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

End Class
