' Reports one humidity voltage per requested cycle. It converts a low-gain hardware reading, plus
' a scaled offset, by the preamp gain into the single result that Initialize registers.
Option Strict Off
Option Explicit On

Imports PreampBaseNET

<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual), System.Runtime.InteropServices.ComVisible(True)> Public Class HumidityTest
    Implements iPreampTest

    Private mvarID As String

    Public Sub New()
        MyBase.New()
        mvarID = "Humidity"
    End Sub

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("Humidity Voltage (V)")
    End Sub

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute

        'qst file is changed from "HReadV" to "HReadLoGain" for the new qst file

        Dim idx As Short
        Dim cyc As Short

        Dim tempsngT As Single


        cyc = test.Cycles

        For idx = 1 To cyc
            ' Offset is divided by 1000, added to the reading, then doubled and multiplied by
            ' gain. Reading 0.5, offset 100, gain 1 gives (0.5 + 0.1) * 2 * 1 = 1.2.
            tempsngT = ((qst.Hardware.HReadLoGain(1, 10) + qst.CurPreampParameters.ABHVOffset / 1000) * 2 * Pr.PreampGain)
            test.colResults.Item(1).AddResult("Humidity Voltage (V)", tempsngT, idx)
        Next idx

    End Sub

End Class
