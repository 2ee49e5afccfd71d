' Measures the head supply currents and powers in six preamp configurations per cycle and records
' 24 values. Execute fills a 6 by 4 matrix through VCCVoltMeter in a fixed order, then adds it row
' by row. The row order must therefore match the order of the HelpInitialize calls. Settings are
' restored in Finally even when a reading fails.
Imports PreampBaseNET

Partial Public Class VCCHeadTests
    Implements iPreampTest
    Private mvarID As String = "VCC Head Tests"
    Private ResultArray(5, 3) As String

    Public ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    ''' <summary>
    ''' Supply currents and powers of the selected head in read and write, each with the heater off
    ''' and on, and with the sensor on (read) and the oscillator off (write).
    ''' </summary>
    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim Hdw As Object = Main.Hdw
        Dim M(5, 3) As Double
        ' The heater and sensor enables are saved here so that Finally can put them back.
        Dim k As Integer = Main.Pr.FHDEN, s As Integer = Main.Pr.SensEN
        Try
            For c As Integer = 1 To test.Cycles
                Main.Pr.Fault_BHV_Mode(1)
                Hdw.PrWrRdMode = 1
                Main.Pr.FHDEN = 0
                VCCVoltMeter(Hdw, M(0, 0), M(0, 1), M(0, 2), M(0, 3))
                Main.Pr.FHDEN = 1
                ' Assigning RFHDP its own value runs the property setter again with the current
                ' setting once FHDEN is 1. WFHDP is handled the same way for write.
                Main.Pr.RFHDP = Main.Pr.RFHDP
                VCCVoltMeter(Hdw, M(1, 0), M(1, 1), M(1, 2), M(1, 3))
                Main.Pr.FHDEN = 0
                Main.Pr.SensEN = 1
                VCCVoltMeter(Hdw, M(2, 0), M(2, 1), M(2, 2), M(2, 3))
                Main.Pr.SensEN = s
                Hdw.OscSwitch = True
                Hdw.PrWrRdMode = 0
                VCCVoltMeter(Hdw, M(3, 0), M(3, 1), M(3, 2), M(3, 3))
                Main.Pr.FHDEN = 1
                Main.Pr.WFHDP = Main.Pr.WFHDP
                VCCVoltMeter(Hdw, M(4, 0), M(4, 1), M(4, 2), M(4, 3))
                Main.Pr.FHDEN = 0
                Hdw.OscSwitch = False
                VCCVoltMeter(Hdw, M(5, 0), M(5, 1), M(5, 2), M(5, 3))
                Hdw.PrWrRdMode = 1
                For i As Integer = 0 To 5
                    For j As Integer = 0 To 3
                        ' Readings are scaled by 1000, so 0.0425 is recorded as 42.5 in the mA or
                        ' mW unit named in the result.
                        test.colResults.Item(1).AddResult(ResultArray(i, j), 1000 * M(i, j), c)
                    Next
                Next
            Next
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        Finally
            Hdw.OscSwitch = False
            Hdw.PrWrRdMode = 1
            Main.Pr.FHDEN = k
            Main.Pr.SensEN = s
            Main.Pr.Fault_BHV_Mode(0)
        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        HelpInitialize("Read", ResultArray, 0)
        HelpInitialize("Read DFH", ResultArray, 1)
        HelpInitialize("Read Sensor", ResultArray, 2)
        HelpInitialize("Write", ResultArray, 3)
        HelpInitialize("Write DFH", ResultArray, 4)
        HelpInitialize("Write Osc Off", ResultArray, 5)
        ' For Each walks a two-dimensional array row by row, so the names are registered in the
        ' same order in which Execute adds them.
        For Each n As String In ResultArray
            test.RegisterResult(n)
        Next
    End Sub

    Public Sub HelpInitialize(ByVal name As String, ByVal ArrayNx4 As String(,), ByVal curidx As Integer)
        ArrayNx4(curidx, 0) = "Head Icc " & name & " (mA)"
        ArrayNx4(curidx, 1) = "Head Iee " & name & " (mA)"
        ArrayNx4(curidx, 2) = "Head Pcc " & name & " (mW)"
        ArrayNx4(curidx, 3) = "Head Pee " & name & " (mW)"
    End Sub

    Private Sub VCCVoltMeter(ByRef Hdw As Object, ByRef IC As Double, ByRef ID As Double, ByRef PC As Double, ByRef PD As Double)
        Dim IC1 As Single
        Dim IC2 As Single
        With Hdw
            IC1 = .HReadVoltRegCurrent(1, 10)
            IC2 = .HReadVoltRegCurrent(2, 10)
            ' Channels 1 and 2 are summed for VCC, and channel 4 alone gives VEE. With 0.02 and
            ' 0.01 at 5 V, IC is 0.03 and PC is 0.15.
            IC = IC1 + IC2
            ID = .HReadVoltRegCurrent(4, 10)
            PC = IC1 * CSng(.HReadVoltRegVoltage(1, 10)) + IC2 * CSng(.HReadVoltRegVoltage(2, 10))
            PD = ID * .HReadVoltRegVoltage(4, 10)
        End With
    End Sub

End Class
