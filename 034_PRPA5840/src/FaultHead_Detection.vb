Option Strict Off
Option Explicit On
Imports PreampBaseNET
''' <summary>
''' Write-mode fault detection test. Each cycle reads a fault register value and records it as a
''' resistance. WFHDV and FHDEN are saved first and written back in Finally.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual), System.Runtime.InteropServices.ComVisible(True)> Public Class WFHDTest
	Implements PreampBaseNET.iPreampTest
	Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim res As Single
        ' Declared before Try so the Finally block can still restore them.
        Dim FHDV_save As Single
        Dim FHDEn_save As Short
        Dim pio As PreampBaseNET.iPreampIO
        pio = Pr.InterfaceObj
        Try

            Dim checker As Short
            Dim cumulative_res As Single
            Dim cum_mult_factor As Single


            cumulative_res = 50 'Defined in TESTSPC
            cum_mult_factor = 0.5 'Defined in TESTSPC

            '1. save Preamp's state
            FHDV_save = Pr.WFHDV
            FHDEn_save = Pr.FHDEN

            '2. Perform Test
            'setting fault thresholds
            For checker = 1 To test.Cycles
                Pr.Fault_BHV_Mode(1)
                Hdw.PrWrRdMode = 0

                If (Pr.FHDI = 5) Then
                    'if it is set to save and fix we want to expect a higher resistance
                    'Defined in TESTSPC
                    cumulative_res = 100
                    cum_mult_factor = 1

                    pio.SetRegBits(0, 31, 24)
                Else
                    pio.SetRegBits(0, 31, 5)
                End If

                gTimer.Wait(0.003)
                pio.SetRegBits(4, 15, 1)
                gTimer.Wait(0.01)

                ' Example: a register reading of 100 gives 50 + 0.5 * 100 = 100 ohm, or 100 + 1 *
                ' 100 = 200 ohm when FHDI is 5.
                res = cumulative_res + (cum_mult_factor * pio.GetRegBits(6, 255))
                ' This name must match the one registered in Initialize exactly.
                Call test.colResults(1).AddResult("WFHD Resistance (Ohm)", res, checker)

            Next checker

            ' Return inside Try still runs Finally, so PowerUp and the restore happen on success
            ' and on failure. The saved values are written after PowerUp, so they are the last
            ' settings applied.
            Return
        Catch e As Exception
            ExceptionHandler("Execute", e, ID)
        Finally
            'Return Preamp to initial state
            Pr.PowerUp()

            '3. Revert Preamp to initial state
            Pr.WFHDV = FHDV_save
            Pr.FHDEN = FHDEn_save
        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        '12. Add necessary measurements from the calculations in the "Execute" method

        Call test.RegisterResult("WFHD Resistance (Ohm)")

    End Sub

    Private mvarID As String = "WFHD Test"
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property
End Class
''' <summary>
''' Measures head resistance on the last measurement channel with current source 10. If the result
''' is above 150 ohm, it measures again with current source 5.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual), System.Runtime.InteropServices.ComVisible(True)> Public Class WFHATest
    Implements PreampBaseNET.iPreampTest
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim last As Short
        Dim res As Single
        Dim off_res As Single
        Dim FHDV_save As Single
        Dim FHDEn_save As Short
        Dim pio As PreampBaseNET.iPreampIO
        pio = Pr.InterfaceObj
        Try

            Dim checker As Short
            Dim cumulative_res As Single
            Dim cum_mult_factor As Single
            Dim cur_src As Short

            'we want to measure the last channel since it is the slowest to respond
            '1. save Preamp's state
            FHDV_save = Pr.WFHAV
            FHDEn_save = Pr.FHAEN

            '2. Perform Test
            'setting fault thresholds
            For checker = 1 To test.Cycles
                Pr.Fault_BHV_Mode(0)
                Hdw.PrWrRdMode = 1
                cur_src = 10
                cumulative_res = 0 'Defined in TESTSPC
                cum_mult_factor = 100 'Defined in TESTSPC
                ' Mod 32 keeps the value within 0 to 31, the range covered by mask 31.
                pio.SetRegBits(0, 31, CShort(cur_src Mod 32))

                gTimer.Wait(0.003)
                'here we extract the resistance of the last meas channel
                last = Hdw.MRChannel
                res = Hdw.HReadLoGain(last, 10)
                off_res = (Hdw.GetLowGainOffs(last) / 1000)
                ' Example: a reading of 0.5, an offset of 20 and a gain of 1 give (0.5 + 20 /
                ' 1000) * (2 * 1) = 1.04. Scaled by 100, that is 104 ohm.
                res = (res + off_res) * (2 * Hdw.ResistanceGainNew(last))

                res = cumulative_res + cum_mult_factor * res
                ' Above 150 ohm the measurement is repeated at half the current and twice the
                ' scale factor, and the recorded current source becomes 5.
                If (res > 150) Then
                    'If the resistance is above 150 ohm we repeat On_res with
                    'current Source reduced
                    cumulative_res = 0
                    cum_mult_factor = 200
                    cur_src = 5
                    pio.SetRegBits(0, 31, CShort(cur_src Mod 32))
                    gTimer.Wait(0.003)
                    'here we extract the resistance of the last meas channel
                    last = Hdw.MRChannel
                    res = Hdw.HReadLoGain(last, 10)
                    off_res = (Hdw.GetLowGainOffs(last) / 1000)
                    res = (res + off_res) * (2 * Hdw.ResistanceGainNew(last))

                    res = cumulative_res + cum_mult_factor * res
                End If
                Call test.colResults(1).AddResult("WFHA Resistance (Ohm)", res, checker)
                ' Records which current source, 10 or 5, produced this cycle's resistance.
                Call test.colResults(1).AddResult("WFHA Current Source (mA)", cur_src, checker)
            Next checker
            Return
        Catch e As Exception
            ExceptionHandler("Execute", e, ID)
        Finally
            'Return Preamp to initial state
            Pr.PowerUp()

            '3. revert Preamp to initial state
            Pr.WFHAV = FHDV_save
            Pr.FHAEN = FHDEn_save

        End Try
    End Sub

    ''' <summary>
    ''' Both names must match the AddResult calls in Execute. Each is added once per cycle.
    ''' </summary>
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        '12. Add necessary measurements from the calculations in the "Execute" method

        Call test.RegisterResult("WFHA Resistance (Ohm)")
        Call test.RegisterResult("WFHA Current Source (mA)")

    End Sub

    Private mvarID As String = "WFHA Test"
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property
End Class
''' <summary>
''' Read-mode counterpart of WFHDTest with the same thresholds, waits and scaling. It uses
''' PrWrRdMode 1 and saves and restores RFHDV and FHDEN.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual), System.Runtime.InteropServices.ComVisible(True)> Public Class RFHDTest
	Implements PreampBaseNET.iPreampTest
	Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim res As Single
        Dim FHDV_save As Single
        Dim FHDEn_save As Short
        Dim pio As PreampBaseNET.iPreampIO
        pio = Pr.InterfaceObj
        Try

            Dim checker As Short
            Dim cumulative_res As Single
            Dim cum_mult_factor As Single


            cumulative_res = 50 'Defined in TESTSPC
            cum_mult_factor = 0.5 'Defined in TESTSPC

            '1. save Preamp's state
            FHDV_save = Pr.RFHDV
            FHDEn_save = Pr.FHDEN

            '2. Perform Test
            'setting fault thresholds
            For checker = 1 To test.Cycles
                Pr.Fault_BHV_Mode(1)
                Hdw.PrWrRdMode = 1

                If (Pr.FHDI = 5) Then
                    'if it is set to save and fix we want to expect a higher resistance
                    'Defined in TESTSPC
                    cumulative_res = 100
                    cum_mult_factor = 1

                    pio.SetRegBits(0, 31, 24)
                Else
                    pio.SetRegBits(0, 31, 5)
                End If

                gTimer.Wait(0.003)
                pio.SetRegBits(4, 15, 1)
                gTimer.Wait(0.01)

                ' Example: a register reading of 40 gives 50 + 0.5 * 40 = 70 ohm, or 100 + 1 * 40
                ' = 140 ohm when FHDI is 5.
                res = cumulative_res + (cum_mult_factor * pio.GetRegBits(6, 255))
                Call test.colResults(1).AddResult("RFHD Resistance (Ohm)", res, checker)

            Next checker

            Return
        Catch e As Exception
            ExceptionHandler("Execute", e, ID)
        Finally
            'Return Preamp to initial state
            Pr.PowerUp()

            '3. Revert Preamp to initial state
            Pr.RFHDV = FHDV_save
            Pr.FHDEN = FHDEn_save
        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        '12. Add necessary measurements from the calculations in the "Execute" method

        Call test.RegisterResult("RFHD Resistance (Ohm)")

    End Sub

    Private mvarID As String = "RFHD Test"
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property
End Class
''' <summary>
''' Same current source 10 and 5 steps and 150 ohm retry as WFHATest. It saves and restores RFHDV
''' and FHDEN in Finally.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual), System.Runtime.InteropServices.ComVisible(True)> Public Class RFHATest
    Implements PreampBaseNET.iPreampTest
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim last As Short
        Dim res As Single
        Dim off_res As Single
        Dim FHDV_save As Single
        Dim FHDEn_save As Short
        Dim pio As PreampBaseNET.iPreampIO
        pio = Pr.InterfaceObj
        Try

            Dim checker As Short
            Dim cumulative_res As Single
            Dim cum_mult_factor As Single
            Dim cur_src As Short

            'we want to measure the last channel since it is the slowest to respond
            '1. save Preamp's state
            FHDV_save = Pr.RFHDV
            FHDEn_save = Pr.FHDEN

            '2. Perform Test
            'setting fault thresholds
            For checker = 1 To test.Cycles
                Pr.Fault_BHV_Mode(0)
                Hdw.PrWrRdMode = 1
                cur_src = 10
                cumulative_res = 0 'Defined in TESTSPC
                cum_mult_factor = 100 'Defined in TESTSPC
                pio.SetRegBits(0, 31, CShort(cur_src Mod 32))

                gTimer.Wait(0.003)
                'here we extract the resistance of the last meas channel
                last = Hdw.MRChannel
                res = Hdw.HReadLoGain(last, 10)
                off_res = (Hdw.GetLowGainOffs(last) / 1000)
                res = (res + off_res) * (2 * Hdw.ResistanceGainNew(last))

                res = cumulative_res + cum_mult_factor * res
                ' Example: a first result of 180 ohm is repeated with current source 5 and factor
                ' 200, so a reading of 0.45 is recorded as 90 ohm.
                If (res > 150) Then
                    'If the resistance is above 150 ohm we repeat On_res with
                    'current Source reduced
                    cumulative_res = 0
                    cum_mult_factor = 200
                    cur_src = 5
                    pio.SetRegBits(0, 31, CShort(cur_src Mod 32))
                    gTimer.Wait(0.003)
                    'here we extract the resistance of the last meas channel
                    last = Hdw.MRChannel
                    res = Hdw.HReadLoGain(last, 10)
                    off_res = (Hdw.GetLowGainOffs(last) / 1000)
                    res = (res + off_res) * (2 * Hdw.ResistanceGainNew(last))

                    res = cumulative_res + cum_mult_factor * res
                End If
                Call test.colResults(1).AddResult("RFHA Resistance (Ohm)", res, checker)
                Call test.colResults(1).AddResult("RFHA Current Source (mA)", cur_src, checker)
            Next checker
            ' Finally still runs after this Return, so PowerUp and the restore of the saved
            ' settings happen whether the loop ends normally or throws.
            Return
        Catch e As Exception
            ExceptionHandler("Execute", e, ID)
        Finally
            'Return Preamp to initial state
            Pr.PowerUp()

            '3. revert Preamp to initial state
            Pr.RFHDV = FHDV_save
            Pr.FHDEN = FHDEn_save

        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        '12. Add necessary measurements from the calculations in the "Execute" method

        Call test.RegisterResult("RFHA Resistance (Ohm)")
        Call test.RegisterResult("RFHA Current Source (mA)")

    End Sub

    Private mvarID As String = "RFHA Test"
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property
End Class
