''' <summary>
''' Measures current and power on two supply channels under six preamp conditions in each cycle,
''' then runs a low-frequency fault check, and records every value as a named result. Initialize
''' must run first. It fills the 6×4 ResultArray with names through HelpInitialize and registers
''' them. Execute looks those names up by the same row and column, so the condition order in both
''' methods has to match. Execute drives the mode, heater and sensor and calls VCCVoltMeter for each
''' row. Its Finally block puts the oscillator, mode, heater, sensor and fault mode back even if a
''' step throws.
''' </summary>
Public Class VCCTests
    Implements PreampBaseNET.iPreampTest

    Private mvarID As String = "VCC Tests"
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

    ''' <summary>
    ''' Rows are the six conditions in measurement order. Columns are Icc, Iee, Pcc and Pee,
    ''' matching the four ByRef outputs of VCCVoltMeter.
    ''' </summary>
    Dim ResultArray(5, 3) As String
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        HelpInitialize("Read", ResultArray, 0)
        HelpInitialize("Read DFH", ResultArray, 1)
        HelpInitialize("Read Sensor", ResultArray, 2)
        HelpInitialize("Write", ResultArray, 3)
        HelpInitialize("Write DFH", ResultArray, 4)
        HelpInitialize("Write Osc Off", ResultArray, 5)
        ' For Each walks a 2-D array row by row, so the results register as all four names for
        ' Read, then all four for Read DFH, and so on.
        For Each n As String In ResultArray
            test.RegisterResult(n)
        Next
        test.RegisterResult("Low Freq. Fault Detection")
    End Sub

    ''' <summary>
    ''' Supply currents and powers in read and write, each with the heater (FHD) off and on, with the
    ''' sensor on in read and with the oscillator stopped in write, then the low-frequency fault
    ''' check. Heater and sensor are put back as found.
    ''' </summary>
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim M(5, 3) As Double
        Dim k As Integer = Pr.FHDEN, s As Integer = Pr.SensEn
        Try
            For c As Short = 1 To test.Cycles
                Pr.Fault_BHV_Mode(1)
                Hdw.PrWrRdMode = 1
                Pr.FHDEN = 0
                VCCVoltMeter(Hdw, M(0, 0), M(0, 1), M(0, 2), M(0, 3))
                Pr.FHDEN = 1
                VCCVoltMeter(Hdw, M(1, 0), M(1, 1), M(1, 2), M(1, 3))
                Pr.FHDEN = 0
                Pr.SensEn = 1
                VCCVoltMeter(Hdw, M(2, 0), M(2, 1), M(2, 2), M(2, 3))
                ' The sensor goes back to its saved state at once, so the three write rows are
                ' measured with it as it was found.
                Pr.SensEn = s
                Hdw.OscSwitch = True
                Hdw.PrWrRdMode = 0
                VCCVoltMeter(Hdw, M(3, 0), M(3, 1), M(3, 2), M(3, 3))
                Pr.FHDEN = 1
                VCCVoltMeter(Hdw, M(4, 0), M(4, 1), M(4, 2), M(4, 3))
                Pr.FHDEN = 0
                Hdw.OscSwitch = False
                VCCVoltMeter(Hdw, M(5, 0), M(5, 1), M(5, 2), M(5, 3))
                Hdw.PrWrRdMode = 1
                ' Amps and watts are recorded as mA and mW.
                For i As Integer = 0 To 5
                    For j As Integer = 0 To 3
                        ' Index (i, j) pairs each reading with the name in the same cell. For
                        ' example, M(3, 1) is stored as "Iee Write (mA)".
                        test.colResults.Item(1).AddResult(ResultArray(i, j), 1000 * M(i, j), c)
                    Next
                Next
                test.colResults.Item(1).AddResult("Low Freq. Fault Detection", LowFrequencyPass(), c)
            Next
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        Finally
            Hdw.OscSwitch = False
            Hdw.PrWrRdMode = 1
            Pr.FHDEN = k
            Pr.SensEn = s
            Pr.Fault_BHV_Mode(0)
        End Try
    End Sub

    'This function initializes one row of the result name array used when initializing result files.
    Sub HelpInitialize(name As String, ArrayNx4 As String(,), curidx As Integer)
        ArrayNx4(curidx, 0) = "Icc " & name & " (mA)"
        ArrayNx4(curidx, 1) = "Iee " & name & " (mA)"
        ArrayNx4(curidx, 2) = "Pcc " & name & " (mW)"
        ArrayNx4(curidx, 3) = "Pee " & name & " (mW)"
    End Sub

    ''' <summary>
    ''' Passes only if no fault shows while the oscillator runs in write mode and a fault does show
    ''' once the oscillator stops. The fault register is cleared afterward in both cases.
    ''' </summary>
    Function LowFrequencyPass() As String
        Dim PassFlag As Boolean = True
        With Hdw
            .OscSwitch = True
            .PrWrRdMode = 0
            If .PrFault = 1 Then
                PassFlag = False
            Else
                .OscSwitch = False
                If .PrFault <> 1 Then
                    PassFlag = False
                End If
            End If
            .PrWrRdMode = 1
        End With
        Pr.ClearFaultRegister()
        If PassFlag Then
            Return "OK"
        Else
            Return "Fail"
        End If
    End Function

    Private Sub VCCVoltMeter(ByRef Hdw As Object, ByRef IC As Double, ByRef ID As Double, ByRef PC As Double, ByRef PD As Double)
        With Hdw
            IC = .HReadVoltRegCurrent(1, 10)
            ID = .HReadVoltRegCurrent(4, 10)
            ' Power is each channel's current times that same channel's voltage. Channel 1 feeds
            ' the Icc and Pcc columns, and channel 4 feeds the Iee and Pee columns.
            PC = IC * .HReadVoltRegVoltage(1, 10)
            PD = ID * .HReadVoltRegVoltage(4, 10)
        End With
    End Sub
End Class
