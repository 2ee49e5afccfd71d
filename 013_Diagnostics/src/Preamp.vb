' Models a diagnostic test board on the Quasi97 framework, writing the hardware through the
' QST2001Plus object in the module field CurHdw. Initialize2 must run first: it binds qst and
' CurHdw, registers the diagnostic tests and drives the board to a powered-down state. Register
' writes go SetRegBits → SetRegister, which updates the RegImage shadow and then shifts 3 address
' bits and 5 data bits out the serial port. ReadBias turns a requested bias into DAC counts using
' EEPROM limits, loads the chosen bias DAC, then reads the bias back through MeasureBias.
Option Strict On
Option Explicit On

Imports PreampBaseNET
Imports Quasi97

Public Class Preamp
    Inherits clsPreampBase

    ''' <summary>
    ''' Shadow of the last value written to each address 0–255; GetRegister and GetRegBits read this
    ''' array, never the hardware. Any other address throws an index error.
    ''' </summary>
    Private RegImage(255) As Short
    Private mvarNewMotherboard As Boolean
    Private _PreampRdxRdyGain As Single
    Public Property Channel As Short
    Public ReadOnly Property NewMotherboard() As Boolean
        Get
            NewMotherboard = mvarNewMotherboard
        End Get
    End Property

    Public Overrides Property HeadSelect() As Short
        Get
            ' MAXIMUM HEADS = 16
            ' 0 is ignored
            ' HS0 = Head 1
            ' HS1 = Head 2
            ' 0 = no heads selected
            ' 9 = head 10
            ' 15 = no head selected
            HeadSelect = mvarHeadSelect

        End Get
        Set(ByVal Value As Short)
            ' With no hardware bound, the value is not stored either, so the getter keeps
            ' returning the old head.
            If (CurHdw Is Nothing) Then
            Else
                ' Only values below 2, negatives included, reach MiscIO and are stored; others
                ' show a message and change nothing.
                If (Value < 2) Then
                    CurHdw.MiscIO(Value)
                    mvarHeadSelect = Value
                Else
                    MsgBox("Head out of range (0-2).")
                End If
            End If
        End Set
    End Property
    Public Overrides Property ReadBias() As Double
        Get
            ReadBias = mvarReadBias
        End Get
        Set(Value As Double)
            ' Stored before the hardware check, so the getter returns the request even when
            ' nothing is written or the write fails.
            mvarReadBias = Value

            If (CurHdw Is Nothing) Then
            Else
                Dim MaxBias1, MaxBias2 As Single
                Dim MaxBIASDAC1, MaxBIASDAC2 As Single
                Dim MaxBIAS As Short       'maximum bias
                Dim Bias1DAC As Short      'bias 1 dac
                Dim Bias2DAC As Short      'bias 2 dac
                Dim MaxDACCount As Short   'maximum dac count
                ' Short.Parse runs outside the Try, so a non-numeric EEPROM cell throws straight
                ' to the caller.
                MaxBIAS = Short.Parse(CurHdw.MainEE.EEImg.Value(3, 2).ToString)       ' Maximum Bias EEPROM value for the two biases

                MaxDACCount = Short.Parse(CurHdw.MainEE.EEImg.Value(4, 2).ToString)   'max dac count

                Try
                    '   BIASDAC = HEADBIAS/MaxBIAS * (IDACMAX/2) + IDACMAX/2
                    Bias1DAC = CShort(-Value / MaxBIAS * (MaxDACCount / 2) + MaxDACCount / 2 - 0.5)
                    ' Counts fall as bias rises: MaxBIAS 20, MaxDACCount 256, Value 10 gives
                    ' -64+128-0.5 = 63.5, which CShort rounds to even, 64; Value 0 gives 127.5 →
                    ' 128.
                    Bias2DAC = CShort(-Value / MaxBIAS * (MaxDACCount / 2) + MaxDACCount / 2 - 0.5)
                    ' Only the upper end is clamped: Value -20 gives 255.5 → 256 → 255.
                    If Bias1DAC > MaxDACCount - 1 Then
                        Bias1DAC = CShort(MaxDACCount - 1)
                    End If
                    If Bias2DAC > MaxDACCount - 1 Then
                        Bias2DAC = CShort(MaxDACCount - 1)
                    End If
                    ' Channel 0 loads the bias 1 DAC and 1 the bias 2 DAC; for each, the DACADR
                    ' field of REGWRT2 picks the DAC before the count goes to REGDACENABLE. Case 2
                    ' loads both in turn; any other Channel writes nothing.
                    Select Case Channel
                        Case 0
                            CurHdw.SetRegBits(REGADDR.REGWRT2, REG2.DACADR, DACADDR.BIAS1DAC)
                            CurHdw.SetRegWord(REGADDR.REGDACENABLE, Bias1DAC)
                            MaxBias1 = CSng(MeasureBias())
                            MaxBIASDAC1 = CSng(MaxBias1 - Value)
                        Case 1
                            CurHdw.SetRegBits(REGADDR.REGWRT2, REG2.DACADR, DACADDR.BIAS2DAC)
                            CurHdw.SetRegWord(REGADDR.REGDACENABLE, Bias2DAC)
                            MaxBias2 = CSng(MeasureBias())
                            MaxBIASDAC2 = CSng(MaxBias2 - Value)
                        Case 2    'both channels
                            ' WRITE BOTH DACS, SEQUENCING SERIALLY
                            CurHdw.SetRegBits(REGADDR.REGWRT2, REG2.DACADR, DACADDR.BIAS1DAC)
                            CurHdw.SetRegWord(REGADDR.REGDACENABLE, Bias1DAC)
                            CurHdw.SetRegBits(REGADDR.REGWRT2, REG2.DACADR, DACADDR.BIAS2DAC)
                            CurHdw.SetRegWord(REGADDR.REGDACENABLE, Bias2DAC)

                            MaxBias1 = CSng(MeasureBias())
                            MaxBIASDAC1 = CSng(MaxBias1 - Value)
                            MaxBias2 = CSng(MeasureBias())
                            MaxBIASDAC2 = CSng(MaxBias2 - Value)
                    End Select
                Catch ex As Exception
                    ' Conversion overflow (e.g. MaxBIAS of 0) and hardware errors are shown in a
                    ' message box, not rethrown.
                    ExceptionHandler(ex, "Diagnostics:SetBias")
                End Try
            End If
        End Set
    End Property

    Public Overrides Property WriteCurrent() As Double
        Get
            WriteCurrent = mvarWriteCurrent
        End Get
        Set(Value As Double)
            mvarWriteCurrent = Value
        End Set
    End Property

    ''' <summary>
    ''' Each read returns a new empty clsInterface; assigned values are discarded.
    ''' </summary>
    Public Property Interface_Renamed() As clsInterface
        Get
            Interface_Renamed = New clsInterface
        End Get
        Set(Value As clsInterface)
        End Set
    End Property

    ''' <summary>
    ''' PowerUp, PowerDown, PreampABHV and RunStress have no behavior on this board.
    ''' </summary>
    Public Overrides Sub PowerUp()

    End Sub

    Public Overrides Sub PowerDown()

    End Sub

    Public Overrides Sub PreampABHV(mode As Boolean)

    End Sub


    Public Overrides Sub RunStress(mode As Short, EventID As Short, ByRef StressParam As String)

    End Sub
    Public Overrides Property PreampRdxRdyGain() As Single
        Get
            PreampRdxRdyGain = _PreampRdxRdyGain
        End Get
        Set(Value As Single)
            _PreampRdxRdyGain = Value
        End Set
    End Property
    Public Overrides Sub SetSoftwareBECtrl(data As Short)
        'do nothing, function used by noise
    End Sub
    Public Overrides Sub ValidateStressParam(EventID As Short, ByRef StressParam As String, ByRef isValidParam As Boolean)
        'nothing to validate
    End Sub
    ''' <summary>
    ''' Clears the ADCSELINPUTA bit of REGWRT in this class's image, routes the bias scope point for
    ''' the channel and returns the ADC reading times 5, rounded to 6 decimals. Channel 0 uses
    ''' ScopePoint1 and ADC 1; every other value uses ScopePoint2 and ADC 0.
    ''' </summary>
    Private Function MeasureBias() As Double
        'measure the bias voltage
        Dim RetBias As Double
        Dim testhdw As QST2001Plus

        testhdw = CurHdw
        Call Me.SetRegBits(REGADDR.REGWRT, CShort(ADCSELINPUTA), 0)

        'measure on sense current lines:
        '*******************************************
        '0 Bias channel 1
        '1 Bias channel 2
        Select Case Channel
            Case 0
                testhdw.ScopePoint1 = SCOPEPT1.BIAS
                RetBias = testhdw.HReadADC(1, 10, 100) * 5

            Case Else
                testhdw.ScopePoint2 = SCOPEPT2.BIAS
                RetBias = testhdw.HReadADC(0, 10, 100) * 5
        End Select

        RetBias = Math.Round(RetBias, 6)
        testhdw = Nothing
        Return RetBias
    End Function

    ''' <summary>
    ''' The four voltage regulators are zeroed, head select set to 0, serial disabled, read mode set
    ''' and bias turned off.
    ''' </summary>
    Public Overrides Sub Initialize2(ByRef qs As Object)
        Dim StaticTests As Object

        'assign the Quasi97 objects
        qst = CType(qs, Application)
        StaticTests = qst.StaticTests
        CurHdw = qst.QSTHardware

        'assign the test objects
        InitializeTests(StaticTests)

        'read the motherboard type from the system config file
        mvarNewMotherboard = qst.MainBoardParameters.IsNewMotherBoard
        'power everything down
        CurHdw.SetVoltReg(1, 0)
        CurHdw.SetVoltReg(2, 0)
        CurHdw.SetVoltReg(3, 0)
        CurHdw.SetVoltReg(4, 0)

        CurHdw.MiscIO(0)
        CurHdw.SerialEnable(SERDEVICEHSA, 0)
        CurHdw.PrWrRdMode = PRRD
        CurHdw.BiasEnable = 0
    End Sub

    ''' <summary>
    ''' Adds the seven diagnostic tests, in this order, to ColSystemTestsNET and to the host's
    ''' static test list.
    ''' </summary>
    Private Sub InitializeTests(StaticTest As Object)
        clsPrTemplate.AddTest(ColSystemTestsNET, StaticTest, New SanityCheck)
        clsPrTemplate.AddTest(ColSystemTestsNET, StaticTest, New VRSweepCheck)
        clsPrTemplate.AddTest(ColSystemTestsNET, StaticTest, New PointtoPointTests)
        clsPrTemplate.AddTest(ColSystemTestsNET, StaticTest, New BiasSweep)
        clsPrTemplate.AddTest(ColSystemTestsNET, StaticTest, New PatGenVerify)
        clsPrTemplate.AddTest(ColSystemTestsNET, StaticTest, New OffsetDACCheck)
        clsPrTemplate.AddTest(ColSystemTestsNET, StaticTest, New IOCheckPlus)
    End Sub
    ''' <summary>
    ''' Sets the write-current and read-bias ranges; the ReadBias and HeadSelect setters run here
    ''' and write hardware only if CurHdw is already bound.
    ''' </summary>
    Public Sub New()
        'Initializing class items on a preamp
        Me.PreampRdxRdyGain = 1
        Me.ID = "Test Board"
        WriteCurrentMin = 15.0#
        WriteCurrentMax = 60
        WriteCurrentRes = 1.45#
        ReadBiasMin = -20.0#
        ReadBiasMax = 20
        ReadBiasRes = 0.01#


        Me.NumberOfHeads = 8
        ReadBias = 10
        HeadSelect = 5
        ' Publishes this instance through the module field Pr.
        Pr = Me
    End Sub

    ''' <summary>
    ''' Read-modify-write on the shadow: mask bits are cleared, then val is ORed in unmasked. Image
    ''' &amp;H0F, mask &amp;H03, val &amp;H01 gives &amp;H0C Or &amp;H01 = &amp;H0D, which
    ''' SetRegister sends.
    ''' </summary>
    Public Sub SetRegBits(ByRef addr As Short, ByRef mask As Short, ByRef val_Renamed As Short)
        'VB6 SOURCE

        Try
            RegImage(addr) = (RegImage(addr) And (Not mask))
            RegImage(addr) = (RegImage(addr) Or val_Renamed)
            SetRegister(addr, RegImage(addr))
        Catch ex As Exception
            ExceptionHandler(ex, "SetRegBits")
        End Try
    End Sub
    Public Function GetRegister(ByRef addr As Short) As Short
        'VB6 SOURCE

        GetRegister = RegImage(addr)
    End Function
    Public Function GetRegBits(ByRef addr As Short, ByRef mask As Short) As Short
        'VB6 SOURCE

        GetRegBits = GetRegister(addr) And mask
    End Function
    Public Sub SetRegister(ByRef addr As Short, ByRef data As Short)
        ' the following changes are required for the new preamp hardware.
        'DAC settings stay the same. all other settings change
        '1) BIAS DAC is 8 bit + mode bit
        '2) Add read function
        '2) Add OUT2 bit

        'VB6 SOURCE
        Dim code(7) As Short

        Try
            ' The image is updated before the transfer, so it holds the new value even if the
            ' serial write fails.
            RegImage(addr) = data
            ' Only the low 3 address bits and low 5 data bits are sent, most significant first:
            ' addr 6 with data &H13 gives 1,1,0 then 1,0,0,1,1.
            code(0) = CShort((addr And &H4) \ &H4) 'subaddress
            code(1) = CShort((addr And &H2) \ &H2)
            code(2) = CShort((addr And &H1) \ &H1)
            code(3) = CShort((data And &H10) \ &H10) 'data
            code(4) = CShort((data And &H8) \ &H8)
            code(5) = CShort((data And &H4) \ &H4)
            code(6) = CShort((data And &H2) \ &H2)
            code(7) = CShort((data And &H1) \ &H1)

            'serial transaction
            'enable serial
            CurHdw.SerialEnable(SERDEVICEHSA, 1)
            'write bits
            CurHdw.SerialWrite(code)
            'disable serial
            CurHdw.SerialEnable(SERDEVICEHSA, 0)
        Catch ex As Exception
            ExceptionHandler(ex, "SetRegister")
        End Try

    End Sub

    ''' <summary>
    ''' Empty type used only as the return type of Interface_Renamed.
    ''' </summary>
    Public Class clsInterface
    End Class
End Class
