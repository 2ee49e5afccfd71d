' Reads the fault register once per cycle and reports thirteen fault flags, each as 0 or 1.
' Execute sets Fault_BHV_Mode(1) and the register 2 dummy load bits. It then saves the WFHDP,
' RFHDP, FHDEN, SensBias and SensEN settings, clears the fault register and applies fixed bias
' values. After the loop it zeroes the biases and clears the fault register again. Finally it
' restores the saved settings and mode, then clears the register 2 bits.
Imports PreampBaseNET
Public Class FaultTests
    Implements iPreampTest

    Private mvarID As String = "Fault Tests"


    Sub Execute(ByRef test As Object) Implements iPreampTest.Execute

        Dim cntr As Integer

        Dim BitsRead As Long

        Dim BitField As Integer

        Dim io As iPreampIO

        io = Pr.InterfaceObj

        'Turn on Osc to enable data readback
        Pr.Fault_BHV_Mode(1)

        ' &H8000 is the Integer 32768, which does not fit a signed 16-bit value. GetBytes followed
        ' by ToInt16 reads its low two bytes as -32768, so the top bit of register 2 can be passed
        ' as a short.
        io.SetRegBits(2, BitConverter.ToInt16(BitConverter.GetBytes(&H8000), 0), 1)    'Dummy Load (Prior to OscSwitch)
        io.SetRegBits(2, &H4000, 1)
        io.SetRegBits(2, &H2000, 0)
        io.SetRegBits(2, &H1000, 1)
        io.SetRegBits(2, &H800, 1)
        io.SetRegBits(2, &H400, 1)
        io.SetRegBits(2, &H200, 1)
        io.SetRegBits(2, &H100, 1)
        io.SetRegBits(2, &H80, 1)
        io.SetRegBits(2, &H40, 1)
        io.SetRegBits(2, &H20, 1)
        io.SetRegBits(2, &H4, 1)
        io.SetRegBits(2, &H8, 1)
        io.SetRegBits(2, &H10, 1)



        Hdw.OscSwitch = True
        Hdw.PrWrRdMode = 0
        Hdw.PrWrRdMode = 1

        Dim ResTemp As Single
        Dim ResSensTemp As Single

        'Set Sensor Voltage To Ensure its greater than failure voltage
        ResSensTemp = Pr.WFHDP
        ' These saved values are written back after the loop, so the test leaves these settings as
        ' it found them.
        ResTemp = Pr.RFHDP
        Dim  fhden_temp As Integer = Pr.FHDEN
        Pr.RFHDP = 0
        Pr.WFHDP = 0
        Dim  setSensBias As  Single = Pr.SensBias
        Dim SensTemp AS Integer = Pr.SensEN
        ' Clears flags that were latched before the bias values below are applied.
        Pr.ClearFaultRegister()

        'Read new Fault Register
        Hdw.PrWrRdMode = 0
        Hdw.PrWrRdMode = 1
        Pr.RFHDP = 30
        Pr.SensBias = 100
        Pr.FHDEN = 1
        Pr.SensEN = 1

        For cntr = 1 To test.Cycles
            gTimer.Wait(1000)
            ' Each cycle reads register 7 twice, before and after setting &H2000 in register 2,
            ' and ORs the two reads, so a flag set in either read is reported.
            BitsRead = io.GetRegister(7)
            Hdw.OscSwitch = True
            Hdw.PrWrRdMode = 0
            io.SetRegBits(2, &H2000, 1) 'Clear Read Error
            BitsRead = BitsRead Or io.GetRegister(7)
            Hdw.PrWrRdMode = 1

            BitField = &H80
            ' Masking and then dividing by the same mask gives 1 when the bit is set and 0
            ' otherwise. For example, with BitsRead = &H1080, Low Supply (&H80) and Write Data
            ' (&H1000) give 1 and every other flag gives 0.
            test.colResults.Item(1).AddResult("Low Supply Fault", (BitsRead And BitField) / BitField,cntr)
            BitField = &H1000
            test.colResults.Item(1).AddResult("Write Data Fault", (BitsRead And BitField) / BitField,cntr)
            BitField = &H40
            test.colResults.Item(1).AddResult("Over Temperature Fault", (BitsRead And BitField) / BitField,cntr)
            BitField = &H4000
            test.colResults.Item(1).AddResult("Writer Open Fault", (BitsRead And BitField) / BitField,cntr)
            BitField = &H8000
            test.colResults.Item(1).AddResult("Writer Short Fault", Math.Abs((BitsRead And BitField) / BitField),cntr)
            BitField = &H400
            test.colResults.Item(1).AddResult("Reader Open Fault", Math.Abs((BitsRead And BitField) / BitField),cntr)
            BitField = &H800
            test.colResults.Item(1).AddResult("Reader Short Fault", (BitsRead And BitField) / BitField,cntr)
            BitField = &H2000
            test.colResults.Item(1).AddResult("PECL Open Fault", (BitsRead And BitField) / BitField,cntr)
            BitField = &H20
            test.colResults.Item(1).AddResult("Clock Count Fault", (BitsRead And BitField) / BitField,cntr)
            BitField = &H100
            test.colResults.Item(1).AddResult("Heater Open Fault", (BitsRead And BitField) / BitField,cntr)
            BitField = &H200
            test.colResults.Item(1).AddResult("Heater Short Fault", (BitsRead And BitField) / BitField,cntr)
            BitField = &H8
            test.colResults.Item(1).AddResult("Sensor Open Fault", (BitsRead And BitField) / BitField,cntr)
            BitField = &H10
            test.colResults.Item(1).AddResult("Sensor Short Fault", (BitsRead And BitField) / BitField,cntr)


        Next cntr


        ' The biases are zeroed and the fault register cleared before the saved values are
        ' restored, so the clear happens at zero bias.
        Pr.WFHDP = 0
        Pr.RFHDP = 0
        Pr.SensBias = 0
        Pr.ClearFaultRegister()
        Hdw.PrWrRdMode = 1
        Hdw.BiasEnable = 0
        Hdw.OscSwitch = False
        Pr.WFHDP = ResSensTemp
        Pr.RFHDP = ResTemp
        Pr.FHDEN = fhden_temp
        Pr.SensBias  = setSensBias
        Pr.SensEN = SensTemp
        Pr.Fault_BHV_Mode(0)

        'Remove dummy load
        io.SetRegBits(2, BitConverter.ToInt16(BitConverter.GetBytes(&H8000), 0), 0)
        ' Together with the line above, this clears every register 2 bit set before the loop. That
        ' includes &H2000, which the loop set to 1.
        io.SetRegBits(2, &H4000, 0)
        io.SetRegBits(2, &H2000, 0)
        io.SetRegBits(2, &H1000, 0)
        io.SetRegBits(2, &H800, 0)
        io.SetRegBits(2, &H400, 0)
        io.SetRegBits(2, &H200, 0)
        io.SetRegBits(2, &H100, 0)
        io.SetRegBits(2, &H80, 0)
        io.SetRegBits(2, &H40, 0)
        io.SetRegBits(2, &H20, 0)
        io.SetRegBits(2, &H4, 0)
        io.SetRegBits(2, &H10, 0)
        io.SetRegBits(2, &H8, 0)

    End Sub

    ''' <summary>
    ''' Registers the thirteen names that Execute passes to AddResult, in the same order.
    ''' </summary>
    Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize

        test.RegisterResult("Low Supply Fault")
        test.RegisterResult("Write Data Fault")
        test.RegisterResult("Over Temperature Fault")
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
    End Sub


    ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property




End Class
