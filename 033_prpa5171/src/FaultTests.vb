Imports PreampBaseNET
Imports Quasi97

''' <summary>
''' Runs the fault check over test.Cycles cycles and logs one 0-or-1 result per fault bit per cycle.
''' </summary>
Public Class FaultTests : Implements iPreampTest

    Private mvarID As String = "Fault Tests"

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute

        Dim i As Integer
        Dim regvalue As Long
        Dim mask As Integer
        Dim fhden As Integer, sensen As Integer
        Dim rfhdp As Single, wfhdp As Single, sensbias As Single
        Dim ivcshort As Integer

        Dim io As iPreampIO = Pr.InterfaceObj()

        ' Fault_BHV_Mode and every register 3 bit set below are put back to 0 after the loop,
        ' whatever their state was on entry.
        Pr.Fault_BHV_Mode(1)
        io.SetRegBits(3, &H8000S, 1) 'enable auto BD ivc and vic fix
        io.SetRegBits(3, &H4000S, 1) 'enable BD FHD det clipping fix
        io.SetRegBits(3, &H2000S, 0) 'BL5157 #21-2 Disable PECL auto bypass
        io.SetRegBits(3, &H1000S, 1) 'BL5157 #13 Enable Differential signaling for Writer short and open
        io.SetRegBits(3, &H800S, 1) 'BL5157 #13 Enable Differential signaling for Reader short and open
        io.SetRegBits(3, &H400S, 1) 'BL5157 #13 Enable Differential signaling for Heater short and open
        io.SetRegBits(3, &H200S, 1) 'BL5157 #13 Enable Differential signaling for Sensor short and open
        io.SetRegBits(3, &H100S, 1) 'BL5157 #12 Enable Non-zero voltage during BPSE fault injection
        io.SetRegBits(3, &H80S, 1) 'BL5157 #20 Fix BD
        io.SetRegBits(3, &H40S, 1) 'BL5157 #21-1 Disable auto ivc fault bypass
        io.SetRegBits(3, &H20S, 1) 'BL5157 #10-2 
        io.SetRegBits(3, &H4S, 1) 'BL5157 #09 Search for proper condition for forced bypass
        io.SetRegBits(3, &H8S, 1) 'BL5157 #09 Search for proper condition for forced bypass
        io.SetRegBits(3, &H10S, 1) 'BL5157 #09 Search for proper condition for forced bypass

        ' Stepping PrWrRdMode through 0 to 1 leaves the chip in mode 1 before the settings are
        ' saved.
        Main.Hdw.OscSwitch = True 'BL 3840-
        Main.Hdw.PrWrRdMode = 0
        Main.Hdw.PrWrRdMode = 1

        ' These five settings are saved because the loop overwrites them. They are restored after
        ' the loop.
        wfhdp = Pr.WFHDP
        rfhdp = Pr.RFHDP
        fhden = Pr.FHDEN
        sensbias = Pr.SensBias
        sensen = Pr.SensEN
        'set headswitch to low voltage output
        Pr.RFHDP = 0
        Pr.WFHDP = 0
        'generate faults one at a time - turn everything else off
        'read bits
        For i = 1 To test.Cycles

            ' Clearing at the start of each cycle keeps bits latched in an earlier cycle out of
            ' this cycle's result.
            Pr.ClearFaultRegister()

            Main.Hdw.PrWrRdMode = 0
            Main.Hdw.PrWrRdMode = 1

            Pr.RFHDP = 30 'toggle head
            Pr.SensBias = 100
            Pr.FHDEN = 1
            Pr.SensEN = 1
            'wait for heater to heat up
            Main.gTimer.Wait(1000)
            regvalue = io.GetRegister(7)

            Main.Hdw.OscSwitch = True 'BL 3840-
            Main.Hdw.PrWrRdMode = 0
            ' A second read is taken with register 3 bit &H2000 briefly set and ORed in, so a
            ' fault counts if either read shows it. The bit is back at 0 before the mode returns
            ' to 1.
            io.SetRegBits(3, &H2000S, 1)
            regvalue = regvalue Or io.GetRegister(7)
            io.SetRegBits(3, &H2000S, 0)
            Main.Hdw.PrWrRdMode = 1
            'toggle IVC to disable the rest of the thermal inject faults
            io.SetRegBits(11, &H1S, 1)
            io.SetRegBits(3, &H1S, 1)
            ivcshort = io.GetRegBits(7, &H1S)
            io.SetRegBits(3, &H1S, 0)
            io.SetRegBits(11, &H1S, 0)

            '
            'Check Results
            '
            mask = &H80
            ' (regvalue And mask) / mask is 0 or 1, e.g. regvalue &H1080 with mask &H80 gives &H80
            ' / &H80 = 1.
            test.colResults.Item(1).AddResult("Low Supply Fault", (regvalue And mask) / mask, i) 'Low supply
            mask = &H1000S
            test.colResults.Item(1).AddResult("Write Data Fault", (regvalue And mask) / mask, i) 'Write Data
            mask = &H40S
            test.colResults.Item(1).AddResult("Over Temperature Fault", (regvalue And mask) / mask, i) 'Over temperature
            mask = &H4000S
            test.colResults.Item(1).AddResult("Writer Open Fault", (regvalue And mask) / mask, i)
            ' Without the S suffix, &H8000 is the Integer 32768, not a negative Short.
            mask = &H8000
            test.colResults.Item(1).AddResult("Writer Short Fault", Math.Abs((regvalue And mask) / mask), i)
            mask = &H400S
            test.colResults.Item(1).AddResult("Reader Open Fault", Math.Abs((regvalue And mask) / mask), i)
            mask = &H800S
            test.colResults.Item(1).AddResult("Reader Short Fault", (regvalue And mask) / mask, i)
            mask = &H2000S
            test.colResults.Item(1).AddResult("PECL Open Fault", (regvalue And mask) / mask, i) 'BD PECL
            mask = &H20S
            test.colResults.Item(1).AddResult("Clock Count Fault", (regvalue And mask) / mask, i) 'BL5360-1
            mask = &H100S
            test.colResults.Item(1).AddResult("Heater Open Fault", (regvalue And mask) / mask, i)
            mask = &H200S
            test.colResults.Item(1).AddResult("Heater Short Fault", (regvalue And mask) / mask, i)
            mask = &H8S
            test.colResults.Item(1).AddResult("Sensor Open Fault", (regvalue And mask) / mask, i)
            mask = &H10S
            test.colResults.Item(1).AddResult("Sensor Short Fault", (regvalue And mask) / mask, i)
            ' IVC comes from its own read, not from regvalue.
            test.colResults.Item(1).AddResult("IVC Short Fault", ivcshort, i)
        Next i

        ' Head settings are zeroed and the register cleared so faults raised here are not left
        ' latched. Only then are the saved values restored.
        Pr.WFHDP = 0
        Pr.RFHDP = 0

        Pr.ClearFaultRegister()

        Main.Hdw.PrWrRdMode = 1
        ' BiasEnable and OscSwitch are not saved. They always end at 0 and False.
        Main.Hdw.BiasEnable = 0
        Main.Hdw.OscSwitch = False

        Pr.WFHDP = wfhdp
        Pr.RFHDP = rfhdp
        Pr.FHDEN = fhden
        Pr.SensBias = sensbias
        Pr.SensEN = sensen

        Pr.Fault_BHV_Mode(0)

        io.SetRegBits(3, &H8000S, 0) 'Disable auto BD ivc and vic fix
        io.SetRegBits(3, &H4000S, 0) 'Disable BD FHD det clipping fix
        io.SetRegBits(3, &H2000S, 0) 'BL5157 #21-2 Disable PECL auto bypass
        io.SetRegBits(3, &H1000S, 0) 'BL5157 #13 Differential signaling for Writer short and open
        io.SetRegBits(3, &H800S, 0) 'BL5157 #13 Differential signaling for Reader short and open
        io.SetRegBits(3, &H400S, 0) 'BL5157 #13 Differential signaling for Heater short and open
        io.SetRegBits(3, &H200S, 0) 'BL5157 #13 Differential signaling for Sensor short and open
        io.SetRegBits(3, &H100S, 0) 'BL5157 #12 Non-zero voltage during BPSE fault injection
        io.SetRegBits(3, &H80S, 0) 'BL5157 #20 Fix BD
        io.SetRegBits(3, &H40S, 0) 'BL5157 #21-1 Disable auto ivc fault bypass
        io.SetRegBits(3, &H20S, 0) 'BL5157 #10-2 
        io.SetRegBits(3, &H4S, 0) 'BL5157 #09 Search for proper condition for forced bypass
        io.SetRegBits(3, &H8S, 0) 'BL5157 #09 Search for proper condition for forced bypass
        io.SetRegBits(3, &H10S, 0) 'BL5157 #09 Search for proper condition for forced bypass

    End Sub

    ''' <summary>
    ''' Each name must match the string passed to AddResult in Execute.
    ''' </summary>
    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize

        test.RegisterResult("Low Supply Fault") 'L0053F - Low Supply Fault
        test.RegisterResult("Write Data Fault") 'L0053D - Write Data Fault
        test.RegisterResult("Over Temperature Fault") 'L0053C - Over Temperature Fault
        test.RegisterResult("Writer Open Fault")
        test.RegisterResult("Writer Short Fault")
        test.RegisterResult("Reader Open Fault")
        test.RegisterResult("Reader Short Fault")
        test.RegisterResult("PECL Open Fault")
        test.RegisterResult("Clock Count Fault")
        test.RegisterResult("Heater Open Fault")
        test.RegisterResult("Heater Short Fault")
        test.RegisterResult("Sensor Open Fault")
        test.RegisterResult("Sensor Short Fault")
        test.RegisterResult("IVC Short Fault")

    End Sub

End Class
