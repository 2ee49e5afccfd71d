' Shield resistance test for the current MR channel, run through the iPreampTest interface.
' Initialize registers two result names, and Execute adds values under exactly those names once
' per cycle. Execute first saves the ground, mux, gain, shield-voltage and head-enable settings
' and clears both head-enable bits in register 0. It then drives the shield voltage, reads the
' low-gain channel and converts the reading into a resistance clamped to 0 to 500000. The Finally
' block puts every saved setting back, whether or not the measurement failed.
Imports System.Runtime.InteropServices
<ComVisible(True)> _
<ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class clsShieldRes
    Implements PreampBaseNET.iPreampTest
    Private mvarID As String = "Shield Resistance"
    ''' <summary>
    ''' Single-bit masks for register 0, which is at address 0; each value is a power of two.
    ''' </summary>
    Private Enum New2xBarReg0
        addr = 0
        nPGND = 2 ^ 15 ' 32768 'default 1
        nDAR = 2 ^ 14 '' 16384   'default 1
        nDAL = 2 ^ 13 '8192    'default 1
        nWriteBiasCntl = 2 ^ 10 '  1024  0=enable writebias 1=disable writebias  Active low
        EnableHead1 = 2 ^ 9 '      512     '1=enable Head1
        EnableHead0 = 2 ^ 8 '      256     '1=enable head0
        nUp = 2 ^ 7 '   128   'default 1 need to be 1
        Mode1bit = 2 ^ 5 ' 32
        Mode0bit = 2 ^ 6 ' 64 'used to be 32    '00 write bias on nwbe=0, 01 write bias on always nwbe forced =1, 1x read
        LGAIN = 2 ^ 4 '16
        MuxA2 = 2 ^ 3 '8
        nAC1EN = 2 ^ 2 '4 
        nPOn = 2 ^ 1 '2    '1=on
    End Enum

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim RegValue0 As Integer
        Dim cycle As Short
        Dim channel As Short
        Dim LoGain As Single
        Dim ShieldOffset As Single
        Dim AuxMuxOrg As Short
        Dim MuxAddrOrg As Short
        Dim ShieldVoltageOrg As Single
        Dim ShieldGround As Short
        Dim ShieldVoltage As Single
        Dim ShieldResistance As Single
        Dim GainSelOrg As Short
        Try
            With qst.Barx2ParametersNEW

                ' These originals must be read before anything is changed, because Finally writes
                ' them back.
                ShieldGround = .ShieldGround

                AuxMuxOrg = .AuxillaryMux
                MuxAddrOrg = .MuxAddr

                channel = qst.QSTHardware.MRChannel

                RegValue0 = .GetRegister(clsShieldRes.New2xBarReg0.addr, True)

                ' Packs the two head-enable bits into 0 to 3: head0 gives 1 and head1 gives 2, so
                ' both set gives 1 + 2*1 = 3. Finally passes this packed value to SetRegBits under
                ' the same mask. If an exception occurs before this line, Finally passes 0.
                RegValue0 = CShort(RegValue0 And New2xBarReg0.EnableHead0) / New2xBarReg0.EnableHead0 + 2 * (CShort(RegValue0 And New2xBarReg0.EnableHead1) / New2xBarReg0.EnableHead1)
                .SetRegBits(clsShieldRes.New2xBarReg0.addr, clsShieldRes.New2xBarReg0.EnableHead0 Or clsShieldRes.New2xBarReg0.EnableHead1, 0)

                .ShieldGround = 0
                ShieldVoltageOrg = .ShieldVoltagePerChan(channel)

                GainSelOrg = .GainSelect

                ' On board type 1 no series offset is used and gain select is forced to 0. Other
                ' boards add 1000 to the 1000-ohm term in the formula.
                If .BoardType = 1 Then
                    ShieldOffset = 0
                    .GainSelect = 0
                Else
                    ShieldOffset = 1000        'For 8x
                End If
                'Changed date 06-15-2010 for accurate shunt resistor measument for resistance more that 1 Mohms
                '    Default value for 16 uA is reduced to 8uA


                For cycle = 1 To test.Cycles
                    'measure volts across the left head
                    .AuxillaryMux = 16
                    If .BoardType = 1 Then .AuxillaryMux = 0
                    .MuxAddr = 3

                    ' The voltage is written and then read back, so the formula uses whatever
                    ' value the hardware object reports.
                    .ShieldVoltagePerChan(channel) = 100

                    ShieldVoltage = .ShieldVoltagePerChan(channel)


                    .ShieldVoltEnable = True

                    LoGain = qst.QSTHardware.HReadLoGain(channel, test.Average) / 19               '19 mV @ 1000 ohms

                    ' Example: voltage 100, LoGain 0.05, offset 0, ShieldGain 1, ShieldOffs 0
                    ' gives 100/0.05 - 1000 = 1000. With offset 1000 and LoGain 0.025 it gives
                    ' 4000 - 2000 = 2000. A LoGain of 0 gives Single infinity, which is clamped
                    ' below.
                    ShieldResistance = (ShieldVoltage / LoGain - (1000 + ShieldOffset)) / .ShieldGain(channel) - .ShieldOffs(channel)
                    ' A negative reading is set to 1000000, which the upper clamp then reduces to
                    ' 500000.
                    If LoGain < 0 Then ShieldResistance = 1000000

                    '+ Now we can add the results
                    If ShieldResistance < 0 Then ShieldResistance = 0

                    If ShieldResistance > 500000 Then ShieldResistance = 500000

                    ' Item(1) receives both values; the names must match those registered in
                    ' Initialize.
                    test.colResults.Item(1).AddResult("Shield Voltage (mV)", ShieldVoltage, cycle)
                    test.colResults.Item(1).AddResult("Shield Resistance (Ohm)", ShieldResistance, cycle)
                Next

            End With

        Catch ex As Exception
            'exception stuff ...
            ExceptionHandler(ex, "execute", ID)
        Finally
            ' This runs on success and on failure alike, and it also switches the shield voltage
            ' off.
            With qst.Barx2ParametersNEW
                .ShieldGround = ShieldGround
                .ShieldVoltEnable = False
                .ShieldVoltagePerChan(channel) = ShieldVoltageOrg
                .GainSelect = GainSelOrg
                .AuxillaryMux = AuxMuxOrg
                .MuxAddr = MuxAddrOrg
                .SetRegBits(clsShieldRes.New2xBarReg0.addr, clsShieldRes.New2xBarReg0.EnableHead0 Or clsShieldRes.New2xBarReg0.EnableHead1, RegValue0)
            End With
        End Try
    End Sub
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Shield Resistance (Ohm)")
        test.RegisterResult("Shield Voltage (mV)")
    End Sub

    ''' <summary>
    ''' ID is also passed as the error source when Execute reports an exception.
    ''' </summary>
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property
End Class
