' Runs a preamp fault check. It saves five preamp settings and enables every fault source through
' register 3. Then, for each requested cycle, it drives the heater and sensor paths and reads
' fault register 7 under PrWrRdMode 1 and again under 0. It samples the IVC and laser fault bits
' separately and records sixteen results per cycle, under the names Initialize registers. The
' Finally block returns the hardware to mode 1, clears faults, powers up and restores the saved
' settings, whether or not a cycle threw.
Option Strict Off
Option Explicit On

Imports PreampBaseNET

<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual), System.Runtime.InteropServices.ComVisible(True)> Public Class FaultTests
	Implements iPreampTest
	
	''' <summary>
	''' Set once in the constructor; returned by ID and passed to the exception handler.
	''' </summary>
	Private mvarID As String

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim idx As Short
        Dim Reg7 As Short
        Dim rv, sv As Integer
        Dim dMask As Integer
        Dim rdTemp7 As Integer
        Dim cyc As Short
        Dim fildelay, senbia, refhd As Single
        Dim fhden, senen As Short
        ' Every register read and write below goes through this interface object.
        Dim pio As iPreampIO = Pr.InterfaceObj

        Try

            ' These five values are saved here so the Finally block can restore exactly these
            ' five, even after an error.
            fildelay = Pr.WFHDP
            fhden = Pr.FHDEN
            refhd = Pr.RFHDP
            senbia = Pr.SensBias
            senen = Pr.SensEN

            Pr.RFHDP = 0
            Pr.WFHDP = 0
            Pr.Fault_BHV_Mode(1)
            ' Register values above 32767 cannot be Short literals, so their low two bytes are
            ' reinterpreted. 65535 becomes -1 (mask 0xFFFF), and 57340 (0xDFFC) becomes -8196.
            pio.SetRegBits(3, BitConverter.ToInt16(BitConverter.GetBytes(65535), 0), BitConverter.ToInt16(BitConverter.GetBytes(57340), 0)) 'enable all faults, set WEP BHV mode, WFHD high, forceWcurr, and enable oc fault

            cyc = test.Cycles
            ' If Cycles is zero or less, no results are added, but register 26 and the Finally
            ' restore still run.
            For idx = 1 To cyc

                Hdw.OscSwitch = True
                Pr.ClearFaultRegister()
                Hdw.PrWrRdMode = 0
                Hdw.PrWrRdMode = 1

                Pr.RFHDP = 30
                Pr.SensBias = 100
                Pr.FHDEN = 1
                Pr.SensEN = 1

                ' Gives the heater and sensor 2 ms after enabling before register 7 is read.
                Call gTimer.Wait(0.002)

                Reg7 = pio.GetRegister(7)

                Hdw.OscSwitch = True
                Hdw.PrWrRdMode = 0
                pio.SetRegBits(3, 8192, 1)
                ' OR-ing the second read means a fault bit set under either mode counts for this
                ' cycle.
                Reg7 = Reg7 Or pio.GetRegister(7)
                pio.SetRegBits(3, 8192, 0)
                Hdw.PrWrRdMode = 1

                pio.SetRegBits(3, 1, 1) 'enable fhd counter
                ' Read only while the FHD counter bit in register 3 is set; it is cleared right
                ' after.
                rdTemp7 = pio.GetRegBits(7, 1)
                pio.SetRegBits(3, 1, 0) 'disable fhd counter
                Hdw.PrWrRdMode = 1

                pio.SetRegBits(32, BitConverter.ToInt16(BitConverter.GetBytes(32768), 0), 1) 'enable sr for rv and sv
                pio.SetRegBits(35, 1 << 14, 1) 'store v to regs 32,33
                pio.SetRegBits(35, 1 << 13, 1)
                ' Both values are read while register 35 bits 14 and 13 and register 32 bit 15 are
                ' set; those bits are then cleared.
                rv = pio.GetRegBits(32, 1 << 11) 'grab rv value
                sv = pio.GetRegBits(32, 1 << 12) 'grab sv value
                pio.SetRegBits(35, 1 << 14, 0) 'disable shift register fault loading
                pio.SetRegBits(35, 1 << 13, 0) 'disable laser shorted fault disconnect
                pio.SetRegBits(32, BitConverter.ToInt16(BitConverter.GetBytes(32768), 0), 0) 'disable sr for rv and sv

                dMask = 1 << 7

                ' Each bit becomes 0 or 1 because `/` returns a Double. For bit 15, Reg7 = -32768
                ' widens to an Integer that still has bit 15 set. And 32768 gives 32768, and 32768
                ' / 32768 = 1.
                test.colResults.Item(1).AddResult("Low Supply Fault", (Reg7 And dMask) / dMask, idx)

                dMask = 1 << 12

                test.colResults.Item(1).AddResult("Write Data Fault", (Reg7 And dMask) / dMask, idx)

                dMask = 1 << 6
                test.colResults.Item(1).AddResult("Over Temperature Fault", (Reg7 And dMask) / dMask, idx)

                dMask = 1 << 14
                test.colResults.Item(1).AddResult("Writer Open Fault", (Reg7 And dMask) / dMask, idx)

                dMask = 1 << 15
                test.colResults.Item(1).AddResult("Writer Short Fault", (Reg7 And dMask) / dMask, idx)

                dMask = 1 << 10
                test.colResults.Item(1).AddResult("Reader Open Fault", (Reg7 And dMask) / dMask, idx)

                dMask = 1 << 11
                test.colResults.Item(1).AddResult("Reader Short Fault", (Reg7 And dMask) / dMask, idx)

                dMask = 1 << 13
                test.colResults.Item(1).AddResult("PECL Open Fault", (Reg7 And dMask) / dMask, idx)

                dMask = 1 << 5
                test.colResults.Item(1).AddResult("Clock Count Fault", (Reg7 And dMask) / dMask, idx)

                dMask = 1 << 8
                test.colResults.Item(1).AddResult("Heater Open Fault", (Reg7 And dMask) / dMask, idx)

                dMask = 1 << 9
                test.colResults.Item(1).AddResult("Heater Short Fault", (Reg7 And dMask) / dMask, idx)

                dMask = 1 << 3
                test.colResults.Item(1).AddResult("Sensor Open Fault", (Reg7 And dMask) / dMask, idx)

                dMask = 1 << 4
                test.colResults.Item(1).AddResult("Sensor Short Fault", (Reg7 And dMask) / dMask, idx)

                test.colResults.Item(1).AddResult("IVC Short Fault", rdTemp7, idx)
                test.colResults.Item(1).AddResult("Laser Open Fault", rv, idx)
                test.colResults.Item(1).AddResult("Laser Short Fault", sv, idx)

                ' Heater and sensor are switched off at the end of every cycle, so the next cycle
                ' starts from zero.
                Pr.FHDEN = 0
                Pr.SensEN = 0
                Pr.RFHDP = 0
                Pr.SensBias = 0

                Hdw.OscSwitch = False
                Hdw.PrWrRdMode = 1

            Next idx
            ' Runs once after all cycles and sets the low eight bits of register 26.
            pio.SetRegBits(26, 255, &HFF)

        Catch ex As Exception
            Call ExceptionHandler("Execute", ex, ID)
        Finally
            ' Runs after success or after a caught exception, returning the oscillator and
            ' write/read mode to their idle state.
            With Hdw
                .OscSwitch = False
                .PrWrRdMode = 1
            End With
            Pr.ClearFaultRegister()
            ' PowerUp comes before the restores so the saved settings are applied last.
            Pr.PowerUp()

            Pr.SensBias = senbia
            Pr.SensEN = senen
            Pr.WFHDP = fildelay
            Pr.RFHDP = refhd
            Pr.FHDEN = fhden
        End Try

    End Sub

    ''' <summary>
    ''' These names must match the AddResult strings in Execute character for character.
    ''' </summary>
    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize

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
        test.RegisterResult("IVC Short Fault")
        test.RegisterResult("Laser Open Fault")
        test.RegisterResult("Laser Short Fault")


    End Sub

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

	Public Sub New()
		MyBase.New()
		mvarID = "Fault Tests"
	End Sub
End Class
