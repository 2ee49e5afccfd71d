Public Class FaultTests
    Implements PreampBaseNET.iPreampTest
    Private mvarID As String = "Fault Tests"
    Public ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        'Variable declarations
        Dim i As Integer, temp As Long
        Dim FaultBitMask As Int32        'This is a bit mask for the return value
        Dim tempWFHDP As Single, tempRFHDP As Single, tempFHDEN As Int32
        Dim tempBIAS As Single
        Dim tempSNSC As Integer
        Dim WaitTime As Single
        Dim preamp As PreampBaseNET.iPreampIO
        preamp = PRPA5170.Main.Pr.InterfaceObj
        ' Fault behaviour mode 1 is held for the whole test; the mode is set back to 0 after the
        ' saved settings are restored.
        PRPA5170.Main.Pr.Fault_BHV_Mode(1)
        'Turn off all faults
        preamp.SetRegBits(3, &H8000S, 1)     'turn off overtemp fault protect
        preamp.SetRegBits(3, &H4000, 1)     'turn off writer open fault protect
        ' Unlike its neighbours this writes 0 here. Each cycle then writes 1 to this bit after the
        ' first read of register 7.
        preamp.SetRegBits(3, &H2000, 0)     'turn off writer short fault protect
        preamp.SetRegBits(3, &H1000, 1)     'turn off reader open fault
        preamp.SetRegBits(3, &H800, 1)     'turn off reader short fault protect
        preamp.SetRegBits(3, &H400, 1)     'turn off PECL open fault protect
        preamp.SetRegBits(3, &H200, 1)     'turn off clock count fault
        preamp.SetRegBits(3, &H100, 1)     'turn off power supply fault protect
        preamp.SetRegBits(3, &H80, 1)     'turn off heater open fault protect
        preamp.SetRegBits(3, &H40, 1)     'turn off heater short fault protect
        preamp.SetRegBits(3, &H20, 1)     'turn off sensor open fault protect
        preamp.SetRegBits(3, &H4, 1)      'turn off write data fault protect
        preamp.SetRegBits(3, &H8, 1)      'turn off writer high power fault protect
        preamp.SetRegBits(3, &H10, 1)      'turn off Write Common Mode Fault Protect
        Hdw.OscSwitch = True
        'Cycle to write data register
        Hdw.PrWrRdMode = 0
        Hdw.PrWrRdMode = 1
        'set sensor bias to 1 ma
        'enable FHD function for testing sensor FAULT
        'save current settings
        tempWFHDP = PRPA5170.Main.Pr.WFHDP
        tempRFHDP = PRPA5170.Main.Pr.RFHDP
        tempFHDEN = PRPA5170.Main.Pr.FHDEN
        tempBIAS = PRPA5170.Main.Pr.SensBias
        tempSNSC = PRPA5170.Main.Pr.SensEN
        ' Zero both heater powers and clear the latched faults before the test values go in, so
        ' register 7 starts from a cleared state.
        PRPA5170.Main.Pr.RFHDP = 0
        PRPA5170.Main.Pr.WFHDP = 0
        PRPA5170.Main.Pr.ClearFaultRegister()
        'assume device is powered up
        'set FHD power level setting current within safe range
        'Cycle to write data register
        Hdw.PrWrRdMode = 0
        Hdw.PrWrRdMode = 1
        PRPA5170.Main.Pr.RFHDP = 30
        PRPA5170.Main.Pr.SensBias = 100 '1mA
        PRPA5170.Main.Pr.FHDEN = 1
        PRPA5170.Main.Pr.SensEN = 1
        ' Each cycle gives one row per fault flag, indexed by i.
        For i = 1 To test.Cycles
            WaitTime = Timer
            ' Busy-wait about one second. Timer counts seconds since midnight, so if it drops
            ' below WaitTime the start is reset. A wait across midnight can therefore last up to
            ' about two seconds.
            Do While Timer - WaitTime < 1
                If WaitTime > Timer Then
                    WaitTime = Timer  ' wrap around every 24 hours
                End If
            Loop
            temp = preamp.GetRegister(7)
            ' show previous fault register currently stored in reg7, electrical faults.
            Hdw.OscSwitch = True
            'Cycle to write data register
            Hdw.PrWrRdMode = 0
            preamp.SetRegBits(3, &H2000, 1)    ' turn on write short protection
            ' OR the two reads of register 7, so a flag set on either read is recorded for this
            ' cycle.
            temp = temp Or preamp.GetRegister(7)
            'allow fault condition status to get into reg7.13
            Hdw.PrWrRdMode = 1
            ' Register 7 bit positions differ from the protection bits in register 3 (over
            ' temperature is &H40 here but &H8000 there). Keep the two layouts apart. Each masked
            ' value is either 0 or the mask, so dividing gives 1 or 0. For example, temp = &H1080
            ' with mask &H80 gives &H80 / &H80 = 1.
            FaultBitMask = &H80 ' isolate Low Supply
            ' These names must match the ones registered in Initialize.
            test.colResults(1).AddResult("Low Supply Fault", (temp And FaultBitMask) / FaultBitMask, i)
            FaultBitMask = &H1000 ' iso Write Data fault
            test.colResults(1).AddResult("Write Data Fault", (temp And FaultBitMask) / FaultBitMask, i)
            FaultBitMask = &H40 ' iso Over temp fault
            test.colResults(1).AddResult("Over Temperature Fault", (temp And FaultBitMask) / FaultBitMask, i)
            FaultBitMask = &H4000 '  iso Writer Open fault
            test.colResults(1).AddResult("Writer Open Fault", (temp And FaultBitMask) / FaultBitMask, i)
            FaultBitMask = &H8000 '  iso Writer Short fault
            test.colResults(1).AddResult("Writer Short Fault", Math.Abs(CType(temp And FaultBitMask, Long) / FaultBitMask), i)
            FaultBitMask = &H400 '  iso Reader Open fault
            test.colResults(1).AddResult("Reader Open Fault", Math.Abs((temp And FaultBitMask) / FaultBitMask), i)
            FaultBitMask = &H800 '  iso Reader Short fault
            test.colResults(1).AddResult("Reader Short Fault", (temp And FaultBitMask) / FaultBitMask, i)
            FaultBitMask = &H2000 '  iso PECL Open fault
            test.colResults(1).AddResult("PECL Open Fault", (temp And FaultBitMask) / FaultBitMask, i)
            FaultBitMask = &H20 '   iso Clock Count fault
            test.colResults(1).AddResult("Clock Count Fault", (temp And FaultBitMask) / FaultBitMask, i)
            FaultBitMask = &H100 '   iso Heater Open fault
            test.colResults(1).AddResult("Heater Open Fault", (temp And FaultBitMask) / FaultBitMask, i)
            FaultBitMask = &H200 '   iso Heater Short fault
            test.colResults(1).AddResult("Heater Short Fault", (temp And FaultBitMask) / FaultBitMask, i)
            FaultBitMask = &H8 '   iso Sensor Open fault
            test.colResults(1).AddResult("Sensor Open Fault", (temp And FaultBitMask) / FaultBitMask, i)
            FaultBitMask = &H10 '   iso Sensor short fault
            test.colResults(1).AddResult("Sensor Short Fault", (temp And FaultBitMask) / FaultBitMask, i)
        Next i

        ' Heater powers go to zero and faults are cleared before the saved values return, so no
        ' fault raised under test settings stays latched.
        PRPA5170.Main.Pr.WFHDP = 0
        PRPA5170.Main.Pr.RFHDP = 0
        PRPA5170.Main.Pr.ClearFaultRegister()
        Hdw.PrWrRdMode = 1
        ' Bias enable and the oscillator switch are left off, not set back to their values on
        ' entry.
        Hdw.BiasEnable = 0
        Hdw.OscSwitch = False
        'restore all register value changed to original in this test
        PRPA5170.Main.Pr.WFHDP = tempWFHDP
        PRPA5170.Main.Pr.RFHDP = tempRFHDP
        PRPA5170.Main.Pr.FHDEN = tempFHDEN
        PRPA5170.Main.Pr.SensBias = tempBIAS
        PRPA5170.Main.Pr.SensEN = tempSNSC
        PRPA5170.Main.Pr.Fault_BHV_Mode(0)
        'turn on all faults
        preamp.SetRegBits(3, &H8000S, 0)     'turn on overtemp fault protect
        preamp.SetRegBits(3, &H4000, 0)     'turn on writer open fault protect
        preamp.SetRegBits(3, &H2000, 0)     'turn on writer short fault protect
        preamp.SetRegBits(3, &H1000, 0)     'turn on reader open fault
        preamp.SetRegBits(3, &H800, 0)     'turn on reader short fault protect
        preamp.SetRegBits(3, &H400, 0)     'turn on PECL open fault protect
        preamp.SetRegBits(3, &H200, 0)     'turn on clock count fault
        preamp.SetRegBits(3, &H100, 0)     'turn on power supply fault protect
        preamp.SetRegBits(3, &H80, 0)     'turn on heater open fault protect
        preamp.SetRegBits(3, &H40, 0)     'turn on heater short fault protect
        preamp.SetRegBits(3, &H20, 0)     'turn on sensor open fault protect
        preamp.SetRegBits(3, &H4, 0)      'turn on write data fault protect
        preamp.SetRegBits(3, &H8, 0)      'turn on writer high power fault protect
        preamp.SetRegBits(3, &H10, 0)      'turn on Write Common Mode Fault Protect
    End Sub
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Low Supply Fault")
        test.RegisterResult("Write Data Fault")      '  iso Write Data fault
        test.RegisterResult("Over Temperature Fault")
        test.RegisterResult("Writer Open Fault")  '  iso Writer Open fault
        test.RegisterResult("Writer Short Fault")  '  iso Writer Short fault
        test.RegisterResult("Reader Open Fault")  '  iso Reader Open fault
        test.RegisterResult("Reader Short Fault")  '  iso Reader Short fault
        test.RegisterResult("PECL Open Fault")  '  iso PECL Open fault
        test.RegisterResult("Clock Count Fault") '  iso Clock Count fault
        test.RegisterResult("Heater Open Fault") '  iso Heater Open fault
        test.RegisterResult("Heater Short Fault") '  iso Heater Short fault
        test.RegisterResult("Sensor Open Fault") '  iso Sensor Open fault
        test.RegisterResult("Sensor Short Fault") '  iso Sensor short fault
    End Sub
End Class
