' Detects a power supply board by reading its EEPROM, checks its status lines and measures magnet
' resistance. The constructor builds and reads the EEPROM image. If the board ID matches, it
' copies the read image to the write image. It then measures the magnet in a loop until the
' reading falls within the window around the value stored on the main board, or the operator
' ignores or aborts. Finally it reads PSStatus so any fault is reported at startup.
' MagnetResistance stores its latest result, which CheckMonitor reports to the test sequence.
Imports System.Runtime.InteropServices
Imports C970821B
Imports System.Collections.Concurrent

<ClassInterface(ClassInterfaceType.AutoDual), ComVisibleAttribute(True)>
Public Class clsPowerSupply

    Public psEE As EEQPS 'QPS Board EEPROM
    Private Const ErrModID As String = "clsPowerSupply: "
    Private LastMeasuredMagnetResistance As Single
    Private _Present As Boolean 'Power Supply Board Present
    Public Property Present As Boolean
        Get
            Return _Present
        End Get
        Set(ByVal value As Boolean)
            _Present = value
        End Set
    End Property

#Region "Status Read Only Properties"


    ''' <summary>
    ''' Returns -1 when there is no hardware or board, and also when no fault bit is active. Returns
    ''' 0 only after a message is shown. Power-off is tested first. The protection and overheat bits
    ''' count as faults when cleared, and the field is zeroed before those messages. For example,
    ''' stat = &amp;H3 returns -1, and stat = &amp;H6 reports power off.
    ''' </summary>
    Public ReadOnly Property PSStatus As Short
        Get
            Const Prefix As String = ErrModID & "PSStatus_Get: "
            If HardwarePresent = False Or Present = False Then
                Return -1
            End If

            Dim stat As Short = GetPSStatus()
            'if the power bit is not set then power is on
            If (stat And STATUSREG.PWRON) > 0 Then
                gUserMsgBox("QST Power Supply Power is Off", MsgBoxStyle.Information, "Quasi 97", 0)
            ElseIf (stat And STATUSREG.PROTCIRC) = 0 Then
                CurHdw.SetField(CurHdw.FieldChannel, 0)
                gUserMsgBox("Magnet Protection Circuit Tripped", MsgBoxStyle.Information, "Quasi 97", 0)
            ElseIf (stat And STATUSREG.OVERHEAT) = 0 Then
                CurHdw.SetField(CurHdw.FieldChannel, 0)
                gUserMsgBox("Magnet Driver Overheat", MsgBoxStyle.Information, "Quasi 97", 0)
            Else
                Return -1
            End If
            Return 0
        End Get
    End Property

#End Region

#Region "EEPROM Objects"

#Region "EEPROM Enumerators"

    ''' <summary>
    ''' These values are the item indexes in the order InitEEPROM adds them, so both must be
    ''' reordered together.
    ''' </summary>
    Public Enum EEPSFLDS As Short
        BRDID = 0
        brdRev = 1
        BRDSN = 2
        BRDMAGVGAIN = 3
        BRDCRC = 4
        brdMaxCurrent = 5
    End Enum

#End Region

    ''' <summary>
    ''' Parses the EEPROM text on every read, so text that is not a number raises an exception here.
    ''' </summary>
    Public ReadOnly Property MagnetVGain As Single
        Get
            Return Single.Parse(psEE.EEGetField(EEPSFLDS.BRDMAGVGAIN))
        End Get
    End Property
    Public ReadOnly Property MaxCurrent As Single
        Get
            'The ABS value is used because if it is -5 instead of +5 the board does not transmit.
            Return Math.Abs(Single.Parse(psEE.EEGetField(EEPSFLDS.brdMaxCurrent)))
        End Get
    End Property
    ''' <summary>
    ''' Fills default values. It marks the ID and revision fields as protected and the CRC field by
    ''' index, then registers the image with the hardware layer. Exceptions are passed to
    ''' ExceptionHandler rather than raised.
    ''' </summary>
    Public Sub InitEEPROM()
        Try
            psEE = New EEQPS
            With psEE
                .iD = "Power Supply Board EEPROM"
                .Address = 4
                .CSMask = &H100
                .AddItem("Board ID", "QPS")
                .AddItem("Board Rev.", "A-A")
                .AddItem("Board SN.", "001")
                .AddItem("Magnet V Gain", ".125")
                .AddItem("CRC", "0")
                .AddItem("Max Current (A)", "10")
                .CRCField = EEPSFLDS.BRDCRC
                .ProtectedFields.Clear()
                .ProtectedFields.AddRange({EEPSFLDS.brdRev, EEPSFLDS.BRDID})
                CurHdw.AddEE(psEE)
            End With
        Catch ex As Exception
            ExceptionHandler("InitEEPROM", ex, ErrModID)
        End Try
    End Sub
#End Region

    Public Sub New()
        Const Prefix As String = ErrModID & "sub New(): "
        Try
            InitEEPROM()

            psEE.EEReceive()
            With psEE
                Dim ovr As Short
                ' The board counts as present only if the ID read back equals the text "QPS".
                If .EEGetReadField(EEPSFLDS.BRDID) = "QPS" Then
                    Present = True
                    gStatus.Message = "Power Supply Board - Detected"
                    ' Later writes now start from the board's own contents instead of the
                    ' defaults.
                    psEE.EEImageCopyReadToWrite()

                    'Require good measurement of Magnet Resistance before beginning the test
                    Dim MagRes As Single = Single.Parse(MainBrd.MainEE.EEGetReadField(clsMainBoard.EEMAINFLDS.HMAGRES))
                    ' The check runs only when the main board EEPROM holds a positive resistance.
                    ' The accepted window is 90% to 140% of that value, each rounded to two
                    ' decimals. For example, MagRes = 1.5 gives 1.35 to 2.1, so a reading of 1.2
                    ' prompts the operator.
                    If MagRes > 0 And HardwarePresent Then
                        Dim r As Single
                        Dim FinalCheck As Boolean
                        Do
                            FinalCheck = False
                            r = MagnetResistance(0.5)
                            If (r < System.Math.Round(MagRes * 0.9, 2) Or r > System.Math.Round(MagRes * 1.4, 2)) Then
                                ovr = CShort(gUserMsgBox("Magnet Resistance Out Of Range. Min " & (MagRes * 0.9).ToString("F1") & " > " & r & " <" & (MagRes * 1.4).ToString("F1") & " Please verify Magnet Resistance and Cable connection.", MsgBoxStyle.AbortRetryIgnore, "Quasi 97", 0))
                                ' Abort clears Present but still leaves the loop. PSStatus then
                                ' returns -1 without reading the board. Ignore also leaves the
                                ' loop, and only Retry measures again.
                                If ovr = System.Windows.Forms.DialogResult.Abort Then
                                    Present = False
                                ElseIf (ovr = System.Windows.Forms.DialogResult.Retry) Then
                                    FinalCheck = True
                                End If
                            End If
                        Loop Until FinalCheck = False
                    End If

                    ' Read for its effect of showing fault messages and zeroing the field.
                    ovr = PSStatus
                Else
                    Present = False
                    gStatus.Message = "Power Supply Board - Not Detected"
                End If
            End With
            gStatus.Clear()
        Catch ex As Exception
            ExceptionHandler("Initialize", ex, ErrModID)
        End Try
    End Sub

    Public Enum STATUSREG As Short
        PROTCIRC = &H1
        OVERHEAT = &H2
        PWRON = &H4
    End Enum

    ''' <summary>
    ''' Returns 0 when the board is not present. Otherwise it reads eight status bits serially,
    ''' least significant first.
    ''' </summary>
    Public Function GetPSStatus() As Short
        Const Prefix As String = ErrModID & "GetPSStatus: "
        Dim i As Short, Status(7) As Short
        GetPSStatus = 0
        If Present = False Then
            Return 0
        Else
            ' A low-then-high pulse on bit &H200 of register 4 starts the read; the bit is cleared
            ' again after the loop.
            CurHdw.SetRegBits(4, &H200, 0)
            CurHdw.SetRegBits(4, &H200, &H200)
            For i = 0 To 7
                ' Each bit is clocked with a high-low pulse on &H1000. Bit &H80 of register 1 is
                ' then taken as status bit i. For example, if the reads at i = 0 and i = 2 are
                ' set, the result is 5.
                CurHdw.SetRegBits(4, &H1000, &H1000)
                CurHdw.SetRegBits(4, &H1000, 0)
                Status(i) = CurHdw.GetRegWord(1)
                If (Status(i) And &H80) > 0 Then
                    GetPSStatus = GetPSStatus Or (1 << i)
                End If
            Next
            CurHdw.SetRegBits(4, &H200, 0)
        End If
    End Function

    'Determines Magnet Resistance
    'At 500 mV - Config Coil should be 20 ohms = 50mA return current;  Magnet Test Coil 1 to 2 ohms = 500 to 250 mA Return Current
    'At 1000 mV - Config Coil should be 20 ohms = 50mA return current;  Magnet Test Coil 1 to 2 ohms = 1000 to 500 mA Return Current
    'At 1500 mV - Config Coil should be 20 ohms = 50mA return current;  Magnet Test Coil 1 to 2 ohms = 1500 to 750 mA Return Current
    'At 2000 mV - Config Coil should be 20 ohms = 50mA return current;  Magnet Test Coil 1 to 2 ohms = 2000 to 1000 mA Return Current
    Public Function MagnetResistance(ByVal Volt As Single) As Single 'Returns resistance of Magnet in Ohms
        Const Prefix As String = ErrModID & "MagnetResistance: "
        Dim theRes As Single, V As Single
        Try
            'Turns on and Off PG connector output to give ~ 250us time to eliminate inductive effects on measurement.
            If PatGen.Present Then PatGen.EnablePGOut = True

            ' Drives the field DAC with the requested voltage and waits before reading, with a
            ' longer wait when feature bit 64 is set.
            CurHdw.SetFieldDacV(Volt)
            V = Volt
            MainBrd.SelectADCMux1(577)
            If CurHdw.CheckFeatureBit(64) Then
                CStopWatchMM.ControlledSleep(250, True)
            Else
                CStopWatchMM.ControlledSleep(100, True)
            End If
            If V > 0 And MagnetVGain > 0 Then
                ' The resistance is the ADC reading divided by the gain, then by the voltage. For
                ' example, 0.1875 / 0.125 / 0.5 = 3.0 ohms. If the voltage or gain is not
                ' positive, the result is 0.
                theRes = CurHdw.HReadADC(-1, 500, 100) / MagnetVGain / V
            End If
            MagnetResistance = System.Math.Round(theRes, 1)
            ' Stored for CheckMonitor. It is not updated when an exception returns 0.
            LastMeasuredMagnetResistance = MagnetResistance

        Catch ex As Exception
            ExceptionHandler("MagnetResistance", ex, ErrModID)
            Return 0 'short open?
        Finally
            ' Runs on every exit, so the DAC is set back to zero and the PG output is turned off
            ' even after an error.
            CurHdw.SetFieldDacV(0)
            If PatGen.Present Then PatGen.EnablePGOut = False
        End Try
    End Function

    ''' <summary>
    ''' Like MagnetResistance, but it sets a field value and derives the voltage from FieldGain. It
    ''' rounds to two decimals and does not update the monitor value. The field is reset to 0 in
    ''' Finally.
    ''' </summary>
    Public Function MagnetResistance1(ByVal Field As Single) As Single 'Returns resistance of Magnet in Ohms
        Const Prefix As String = ErrModID & "MagnetResistance: "
        Dim theRes As Single, V As Single
        Try
            CurHdw.SetField(CurHdw.FieldChannel, Field)
            If CurHdw.FieldGain > 0 Then
                V = Field / CurHdw.FieldGain
            End If
            MainBrd.SelectADCMux1(577)
            CurHdw.Hdelay(100000)
            If V > 0 And MagnetVGain > 0 Then
                theRes = CurHdw.HReadADC(-1, 500, 100) / MagnetVGain / V
            End If
            MagnetResistance1 = System.Math.Round(theRes, 2)
        Catch ex As Exception
            ExceptionHandler("MagnetResistance", ex, ErrModID)
            Return 0 'short open?
        Finally
            CurHdw.SetField(CurHdw.FieldChannel, 0)
        End Try
    End Function

#Region "Register Monitors"
    ''' <summary>
    ''' Registers or unregisters the monitor, depending on doregister, only when a test sequence
    ''' exists.
    ''' </summary>
    Public Sub RegisterMonitors(Optional ByRef doregister As Boolean = True)
        If TestSeq Is Nothing = False Then
            TestSeq.RegisterProductionMonitor(doregister, "Magnet Resistance", 6, Me, "Power Supply")
        End If
    End Sub

    Public Function CheckMonitor(ByVal monName As String) As String
        Select Case monName
            Case "Magnet Resistance"
                ' Always formatted with two decimals, although MagnetResistance rounds to one; for
                ' example, 1.3 becomes "1.30". Before any measurement this returns "0.00", and
                ' unknown names return an empty string.
                Return LastMeasuredMagnetResistance.ToString("F2")
            Case Else
                Return ""
        End Select
    End Function
#End Region

End Class
