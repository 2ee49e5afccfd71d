' Magnet-resistance test plugged into the preamp test framework through iPreampTest. Execute
' treats the test object as StaticTestsCOM and, once per cycle, reads the resistance from the
' host's hardware and records it in the first result collection with that cycle number.
Option Explicit On

Imports Quasi97
Imports QPSSplitLib2.clsHOption
Imports PreampBaseNET

Public Class clsMeasMag
    Implements iPreampTest
    Private m_Host As clsHOption
    Public Shared SharedTestID As String = "Magnet Resistance"
    Public Sub New(ByRef host As clsHOption)
        m_Host = host
    End Sub
    ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return SharedTestID
        End Get
    End Property


    ''' <summary>
    ''' A test object that is not a StaticTestsCOM makes CType throw.
    ''' </summary>
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        With CType(test, StaticTestsCOM)
            Dim MagnetResistance As Single
            For i As Integer = 1 To .Cycles
                MagnetResistance = m_Host.Hardware.MagnetResistance(m_Host.Hardware.XQPS, 0)
                .colResults.item(1).AddResult("Magnet Resistance (Ohm)", MagnetResistance, i)
            Next
        End With

    End Sub

    Public Sub Initialize(ByRef testObj As Object) Implements PreampBaseNET.iPreampTest.Initialize

    End Sub
End Class
