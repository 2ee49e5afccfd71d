' Measures the resistance between pairs of head connections on the current channel and records six
' clamped ohm values per cycle. Execute saves the mux, bias and shield-voltage settings, then
' forces a shield voltage of 100 and fixed mux values. It steps the auxiliary mux and shield
' ground through six setups and converts each current reading into a resistance. Its Finally block
' puts the settings back whether the loop ends normally or by exception. Initialize registers the
' six result names that Execute reports.
Imports System.Runtime.InteropServices


<ClassInterface(ClassInterfaceType.AutoDual),ComVisible(True)> Public Class clsIsolationMeas
    Implements PreampBaseNET.iPreampTest

    Private mvarID As String = "Isolation Test"

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim ChNum As Short
        Dim MeasI As Single
        Dim HDAC As Short
        Dim Hloops As Short
        Dim Auxmuxaddr As Short
        Dim MuxAddr As Short
        Dim Bias As Short
        Dim OldshieldPerVoltage As Single
        Dim ShieldVoltPerChan As Single
        Dim ShieldGain As Single
        Dim ShieldOffs As Single
        Dim ShldResistance As Single

        ' Exiting here comes before the Try, so no setting is changed, no result is added and the
        ' Finally block does not run.
        If Main.qst.Barx2ParametersNEW.boardtype = 0 Then Exit Sub

        Try
            With Main.qst.Barx2ParametersNEW
                ChNum = Main.qst.QSTHardware.MRChannel
                ' Channel 0 gives head 1 and channel 1 gives head 0; the Finally block sets
                ' HeadSelect to ChNum itself.
                HDAC = ChNum * -1 + 1
                Auxmuxaddr = .AuxillaryMux
                MuxAddr = .MuxAddr
                Bias = .AuxBiasEnable
                OldshieldPerVoltage = .ShieldVoltagePerChan(ChNum)
                .ShieldVoltagePerChan(ChNum) = 100
                ShieldVoltPerChan = .ShieldVoltagePerChan(ChNum)
                ShieldGain = .ShieldGain(ChNum)
                ShieldOffs = .ShieldOffs(ChNum)
                Main.qst.CurPreampParameters.HeadSelect = HDAC

                .ReadBias(ChNum) = False
                .AuxillaryMux = 0
                .MuxAddr = 3
                .ShieldVoltEnable = True

                For Hloops = 1 To test.Cycles
                    .AuxBiasGND = 0
                    .ShieldGround = 0
                    .AuxillaryMux = 0

                    MeasI = Main.qst.Hardware.HReadLoGain(ChNum, test.Average) / 19
                    ' Example: with ShieldVoltPerChan 100, a raw reading of 0.19 gives MeasI 0.01,
                    ' and 100 / 0.01 = 10000. Subtracting 2000 leaves 8000, and with gain 2 and
                    ' offset 0 the result is 4000 ohms.
                    ShldResistance = (ShieldVoltPerChan / MeasI - 2000) / ShieldGain - ShieldOffs
                    test.colResults.Item(1).AddResult("RD to SHLD (Ohm)", ValidResistance(ShldResistance, MeasI), Hloops)

                    .AuxillaryMux = 8
                    MeasI = Main.qst.Hardware.HReadLoGain(ChNum, test.Average) / 19
                    ShldResistance = (ShieldVoltPerChan / MeasI - 2000) / ShieldGain - ShieldOffs
                    test.colResults.Item(1).AddResult("RD to DFH (Ohm)", ValidResistance(ShldResistance, MeasI), Hloops)

                    .AuxillaryMux = 16
                    MeasI = Main.qst.Hardware.HReadLoGain(ChNum, test.Average) / 19
                    ShldResistance = (ShieldVoltPerChan / MeasI - 2000) / ShieldGain - ShieldOffs
                    test.colResults.Item(1).AddResult("RD to WR (Ohm)", ValidResistance(ShldResistance, MeasI), Hloops)

                    .ShieldGround = 1
                    .AuxillaryMux = 16
                    MeasI = Main.qst.Hardware.HReadLoGain(ChNum, test.Average) / 19
                    ' While ShieldGround is 1, the subtracted series value is 3000 instead of
                    ' 2000.
                    ShldResistance = (ShieldVoltPerChan / MeasI - 3000) / ShieldGain - ShieldOffs
                    test.colResults.Item(1).AddResult("WR to SHLD (Ohm)", ValidResistance(ShldResistance, MeasI), Hloops)

                    .AuxillaryMux = 8
                    MeasI = Main.qst.Hardware.HReadLoGain(ChNum, test.Average) / 19
                    ShldResistance = (ShieldVoltPerChan / MeasI - 3000) / ShieldGain - ShieldOffs
                    test.colResults.Item(1).AddResult("SHLD to DFH (Ohm)", ValidResistance(ShldResistance, MeasI), Hloops)

                    .AuxillaryMux = &H48
                    ' Shield ground is released before this reading, but it still uses the 3000
                    ' series value.
                    .ShieldGround = 0
                    MeasI = Main.qst.Hardware.HReadLoGain(ChNum, test.Average) / 19
                    ShldResistance = (ShieldVoltPerChan / MeasI - 3000) / ShieldGain - ShieldOffs
                    test.colResults.Item(1).AddResult("WR to DFH (Ohm)", ValidResistance(ShldResistance, MeasI), Hloops)

                Next Hloops
            End With

        Catch ex As Exception
            ' An exception ends the loop at once, so any remaining results for that cycle are not
            ' added.
            ExceptionHandler(ex, "Execute", ID)
        Finally
            ' This block runs after success and after an exception. AuxBiasGND and
            ' ReadBias are set to fixed values here, not to their earlier ones.
            With Main.qst.Barx2ParametersNEW
                .AuxBiasGND = 1
                .ShieldVoltEnable = False
                .ShieldVoltagePerChan(ChNum) = OldshieldPerVoltage
                .AuxBiasEnable = Bias
                .AuxillaryMux = Auxmuxaddr
                .MuxAddr = MuxAddr
                .ReadBias(ChNum) = True
                Main.qst.CurPreampParameters.HeadSelect = ChNum
            End With
        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        ' These names must match the AddResult strings in Execute exactly; the order here differs
        ' from the order in which Execute reports them.
        test.RegisterResult("RD to SHLD (Ohm)")
        test.RegisterResult("RD to DFH (Ohm)")
        test.RegisterResult("RD to WR (Ohm)")
        test.RegisterResult("WR to SHLD (Ohm)")
        test.RegisterResult("WR to DFH (Ohm)")
        test.RegisterResult("SHLD to DFH (Ohm)")
    End Sub

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    ''' <summary>
    ''' A negative current sets 1,000,000, which the upper clamp then lowers to 500,000, so every
    ''' returned value lies from 0 to 500,000. Because ShldResistance is passed ByRef, the caller's
    ''' variable also receives the clamped value.
    ''' </summary>
    Private Function ValidResistance(ByRef ShldResistance As Single, ByRef MeasI As Single) As Single
        If MeasI < 0 Then ShldResistance = 1000000.0

        If ShldResistance < 0 Then ShldResistance = 0
        If ShldResistance > 500000.0 Then ShldResistance = 500000.0

        ValidResistance = ShldResistance
    End Function

End Class
