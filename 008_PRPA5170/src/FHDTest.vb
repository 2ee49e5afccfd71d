''' <summary>
''' Measures resistance through the preamp's FHD function. Execute saves RFHDP and FHDEN, enables
''' FHD at RFHDP 15, then for each of test.Cycles writes 8 into register 9 under mask 63, reads
''' register 6 under mask 255, scales it and records it. Afterwards it restores both settings and
''' calls Fault_BHV_Mode(0).
''' </summary>
Public Class FHDTest
    Implements PreampBaseNET.iPreampTest
    Private mvarID As String = "FHD Test"
    Public ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        'Variable declarations
        Dim i As Integer
        Dim Resistance As Single
        Dim SlopeAdj As Single, OffsetAdj As Single
        Dim tempRFHDP As Single
        Dim tempFHDEN As Int32

        Dim preamp As PreampBaseNET.iPreampIO
        preamp = PRPA5170.Main.Pr.InterfaceObj

        ' PS5170 hardcoded;
        SlopeAdj = 0.749
        OffsetAdj = 0#
        '   set the values here

        Hdw.PrWrRdMode = 1
        'save original setting
        tempRFHDP = PRPA5170.Main.Pr.RFHDP
        tempFHDEN = PRPA5170.Main.Pr.FHDEN
        'init setting to FHD test
        PRPA5170.Main.Pr.FHDEN = 1
        PRPA5170.Main.Pr.RFHDP = 15
        For i = 1 To test.Cycles
            preamp.SetRegBits(9, 63, 8) ' RGC = 8, Slave Fault Detection Enabled
            ' The 8-bit reading is linear-scaled, for example a reading of 100 gives 0.749 * 100 +
            ' 0 = 74.9 ohm.
            Resistance = SlopeAdj * preamp.GetRegBits(6, 255) + OffsetAdj
            test.colResults(1).AddResult("FHD Resistance (Ohm)", Resistance, i)
        Next i

        'restore original setting..disable FHD
        PRPA5170.Main.Pr.RFHDP = tempRFHDP
        PRPA5170.Main.Pr.FHDEN = tempFHDEN
        PRPA5170.Main.Pr.Fault_BHV_Mode(0)
    End Sub
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        ' This must be the same string Execute passes to AddResult.
        test.RegisterResult("FHD Resistance (Ohm)")
    End Sub
End Class
