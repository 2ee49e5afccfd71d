' Measures heater resistance once per test cycle by setting bits in register 9, reading the low
' byte of register 6 and scaling it to ohms. The heater enable and read and write heater powers
' are saved beforehand and restored afterwards, then fault mode 0 is set.
Imports PreampBaseNET
Imports Quasi97

Public Class FHDTest : Implements iPreampTest

    Private mvarID As String = "FHD Test"

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property


    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute

        Dim i As Integer
        Dim rfhdp As Single
        Dim k As Integer
        Dim rfhdv As Single
        Dim fhd As Single
        Dim divideby As Single
        Dim offset As Single
        Dim bisen As Boolean

        Dim io As iPreampIO = Pr.InterfaceObj()

        divideby = 0.749
        offset = 0
        'if Rev B then different offset selected
        If Pr.Revision = 1 Then
            offset = -3.5
        End If

        Main.Hdw.PrWrRdMode = 1

        'first store heater setup
        bisen = False
        k = Pr.FHDEN

        rfhdp = Pr.RFHDP
        rfhdv = Pr.RFHDV

        ' If both powers are zero, read power is forced to 15; bisen marks this so the saved
        ' powers are written back only in that case.
        If rfhdp = 0 And rfhdv = 0 Then
            Pr.RFHDP = 15
            bisen = True
        End If
        Pr.FHDEN = 1
        'setup current source and enable fhben 
        For i = 1 To test.Cycles

            io.SetRegBits(9, &H3FS, 8)
            ' For example, a raw reading of 100 gives 74.9 ohm, or 71.4 ohm on revision 1.
            fhd = divideby * io.GetRegBits(6, &HFFS) + offset

            test.colResults.Item(1).AddResult("FHD Resistance (Ohm)", fhd, i)

        Next i

        If bisen Then
            Pr.RFHDP = rfhdp
            Pr.RFHDV = rfhdv
        End If

        Pr.FHDEN = k
        Pr.Fault_BHV_Mode(0)

    End Sub

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize

        test.RegisterResult("FHD Resistance (Ohm)") 'L00547 - Heater Resistance

    End Sub

End Class
