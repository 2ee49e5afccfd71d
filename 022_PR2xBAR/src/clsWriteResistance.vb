' Writer resistance test: each cycle puts the preamp in write mode and takes a pin-to-pin reading
' with gain select forced to 0. It then returns to read mode, restores the gain, and divides the
' reading by the calibrated write current.
Imports System.Math
Imports System.Runtime.InteropServices
Imports PreampBaseNET
<ComVisible(True)> _
<ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class clsWriteResistance
    Implements PreampBaseNET.iPreampTest
    Private mvarID As String = "Writer Resistance"

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim QSTHardware As Object
        Dim IW As Single
        Dim cycle As Short
        Dim channel As Short
        Dim ShieldGain As Single
        Dim GainSaved As Short

        ' The local is bound to the 2xBar parameter object, not to qst.QSTHardware, and is
        ' released after the loop.
        QSTHardware = qst.Barx2Parametersnew
        For cycle = 1 To test.Cycles
            channel = qst.SystemParameters.MRChannel
            CurHdw.PrWrRdMode = PRWR

            CurHdw.OscSwitch = False


            ' The gain is saved before being forced to 0 and restored right after the reading.
            GainSaved = QSTHardware.GainSelect   'Preamp gain =1000 when GainSelect = 0
            'and preamp gain = 2000 when GainSelect = 1
            QSTHardware.GainSelect = 0

            ShieldGain = QSTHardware.ReadPinPinRes(channel, test.Average, 0.001, 6, 8)



            CurHdw.PrWrRdMode = PRRD
            QSTHardware.GainSelect = GainSaved

            IW = qst.CurPreampParameters.WriteCurrent

            ' Quadratic calibration A*IW^2 + B*IW + C. For example, IW 40 with A 0.001, B 1 and C
            ' 0.5 gives 1.6 + 40 + 0.5 = 42.1. A result of 0 makes the division below non-finite.
            IW = (IW) ^ 2 * QSTHardware.WriteCurrentCalFactorA + IW * QSTHardware.WriteCurrentCalFactorB + QSTHardware.WriteCurrentCalFactorC

            'changed on June 15, 2010: to improve accuracy for resistance> 500k Ohm
            test.colResults.Item(1).AddResult("WR Resistance (Ohm)", ShieldGain / IW, cycle)
        Next

        QSTHardware = Nothing
    End Sub
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("WR Resistance (Ohm)")
    End Sub

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

End Class
