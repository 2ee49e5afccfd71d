Imports PreampBaseNET

''' <summary>
''' Driver of the PA5840 preamp, in the register layout of its PA siblings: register 0 holds the
''' head select (bits 0-3), the read bias code (bits 4-9) and the RDX/RDY gain code (bits 10-12);
''' register 1 the write and register 2 the read heater (FHD) code, register 3 the write FHA heater
''' code, 10 bits each; register 4 the power (bit 0) and idle (bit 1) bits, register 5 the write
''' current code and register 9 the ABHV mode. The heater tests drive registers 0, 4 and 6 and call
''' PowerUp afterwards to write the settings back.
''' </summary>
Public Class Preamp
    Inherits clsPreampBase

    Const ErrModID As String = "Preamp: "
    ' Heater step, volts per code.
    Private Const FHDVInc As Single = 0.004
    Private mvarRFHDV, mvarWFHDV, mvarWFHAV As Single
    Private mvarFHDEN, mvarFHAEN As Short
    Private mvarSoftBiasEnab As Short

    ''' <summary>
    ''' Heater current mode; at 5 (save and fix) the heater tests expect the higher resistance range.
    ''' </summary>
    Public Property FHDI As Short

    Public Sub New()
        MyBase.New()
        ID = "PA5840"
        mvarWriteCurrent = 30
        mvarReadBias = 2.0#
        mvarHeadSelect = 0
        NumberOfHeads = 8
        Main.Pr = Me
        pIO = New clsPreampIO
    End Sub

    Public Overrides Sub Initialize2(ByRef qsPtr As Object)
        Try
            Main.qst = qsPtr
            Main.Hdw = Main.qst.QSTHardware
            Dim StaticTests As Object = Main.qst.StaticTests
            colHdTestsNET.Clear()
            ColSystemTestsNET.Clear()
            clsPrTemplate.AddTest(colHdTestsNET, StaticTests, New WFHDTest)
            clsPrTemplate.AddTest(colHdTestsNET, StaticTests, New WFHATest)
            clsPrTemplate.AddTest(colHdTestsNET, StaticTests, New RFHDTest)
            clsPrTemplate.AddTest(colHdTestsNET, StaticTests, New RFHATest)
            PRExt.Initialize3(qst, New List(Of PinArrayItem), New List(Of PinArrayExceptItem), ColSystemTestsNET, colHdTestsNET)
            Hdw.SetVoltReg(1, 5)
            Hdw.SetVoltReg(2, 5)
            Hdw.SetVoltReg(4, -3)
            Hdw.MiscIO(0)
            Hdw.PrWrRdMode = 1
        Catch ex As Exception
            ExceptionHandler("Initialize2", ex, ErrModID)
        End Try
    End Sub

    Public Overrides Property HeadSelect() As Short
        Get
            Return mvarHeadSelect
        End Get
        Set(ByVal Value As Short)
            mvarHeadSelect = Value
            pIO.SetRegBits(0, &HF, Value)
        End Set
    End Property

    Public Overrides Property ReadBias() As Double
        Get
            Return mvarReadBias
        End Get
        Set(ByVal Value As Double)
            ' The request is snapped to the bias step; below the minimum writes code 0.
            Dim Code As Integer = CInt((Value - ReadBiasMin) / ReadBiasRes)
            If Code < 0 Then Code = 0
            mvarReadBias = Code * ReadBiasRes + ReadBiasMin
            pIO.SetRegBits(0, &H3F0, CShort(Code))
        End Set
    End Property

    Public Overrides Property WriteCurrent() As Double
        Get
            Return mvarWriteCurrent
        End Get
        Set(ByVal Value As Double)
            Dim Code As Integer = CInt((Value - WriteCurrentMin) / WriteCurrentRes)
            If Code < 0 Then Code = 0
            mvarWriteCurrent = Code * WriteCurrentRes + WriteCurrentMin
            pIO.SetRegBits(5, &H3F, CShort(Code))
        End Set
    End Property

    Public Overrides Property PreampRdxRdyGain() As Single
        Get
            Return mvarPreampRdxRdyGain
        End Get
        Set(ByVal Value As Single)
            If Not RDxRDyGainARR.Contains(Value) Then Exit Property
            ' The position of the gain in the host's gain list is the code.
            pIO.SetRegBits(0, &H1C00, CShort(RDxRDyGainARR.IndexOf(Value)))
            mvarPreampRdxRdyGain = Value
        End Set
    End Property

    Public Property RFHDV() As Single
        Get
            Return mvarRFHDV
        End Get
        Set(ByVal Value As Single)
            mvarRFHDV = SetHeater(2, Value)
        End Set
    End Property

    Public Property WFHDV() As Single
        Get
            Return mvarWFHDV
        End Get
        Set(ByVal Value As Single)
            mvarWFHDV = SetHeater(1, Value)
        End Set
    End Property

    Public Property WFHAV() As Single
        Get
            Return mvarWFHAV
        End Get
        Set(ByVal Value As Single)
            mvarWFHAV = SetHeater(3, Value)
        End Set
    End Property

    ''' <summary>
    ''' Disabling zeroes both FHD heater codes and keeps the cached voltages; enabling writes nothing,
    ''' so the voltages are set again afterwards.
    ''' </summary>
    Public Property FHDEN() As Short
        Get
            Return mvarFHDEN
        End Get
        Set(ByVal Value As Short)
            mvarFHDEN = Value
            If Value = 0 Then
                pIO.SetRegBits(1, &H3FF, 0)
                pIO.SetRegBits(2, &H3FF, 0)
            End If
        End Set
    End Property

    Public Property FHAEN() As Short
        Get
            Return mvarFHAEN
        End Get
        Set(ByVal Value As Short)
            mvarFHAEN = Value
            If Value = 0 Then pIO.SetRegBits(3, &H3FF, 0)
        End Set
    End Property

    ''' <summary>
    ''' Writes the heater code of a voltage and returns the voltage of that code; zero or less is
    ''' code 0.
    ''' </summary>
    Private Function SetHeater(ByVal addr As Short, ByVal Value As Single) As Single
        Dim Code As Integer = 0
        If Value > 0 Then Code = CInt(Value / FHDVInc)
        pIO.SetRegBits(addr, &H3FF, CShort(Code))
        Return Code * FHDVInc
    End Function

    ''' <summary>
    ''' Mode 0 is BHV mode, 1 the fault (MS write) mode.
    ''' </summary>
    Public Sub Fault_BHV_Mode(ByVal mode As Integer)
        Select Case mode
            Case 0
                Hdw.MiscIO(0)
                PreampABHV(True)
            Case 1
                PreampABHV(False)
                Hdw.MiscIO(1)
        End Select
    End Sub

    Public Overrides Sub PreampABHV(ByVal mode As Boolean)
        mvarPreampABHV = mode
        pIO.SetRegBits(9, &H3F, IIf(mode, 2, 0))
    End Sub

    ''' <summary>
    ''' Wakes the chip and writes the cached settings back, so it matches them again after a test
    ''' has driven its registers.
    ''' </summary>
    Public Overrides Sub PowerUp()
        Hdw.PrWrRdMode = 1
        Hdw.BiasEnable = 0
        pIO.SetRegBits(4, 3, 1)
        HeadSelect = mvarHeadSelect
        WriteCurrent = mvarWriteCurrent
        ReadBias = mvarReadBias
        If mvarPreampRdxRdyGain <> 0 Then PreampRdxRdyGain = mvarPreampRdxRdyGain
        RFHDV = mvarRFHDV
        WFHDV = mvarWFHDV
        WFHAV = mvarWFHAV
        FHDEN = mvarFHDEN
        FHAEN = mvarFHAEN
        Fault_BHV_Mode(0)
    End Sub

    Public Overrides Sub PowerDown()
        ' Idle first, then power off.
        pIO.SetRegBits(4, 2, 1)
        pIO.SetRegBits(4, 1, 0)
    End Sub

    Public Overrides Sub SetSoftwareBECtrl(ByVal data As Short)
        mvarSoftBiasEnab = data
    End Sub

    ' The driver registers no stress events of its own.
    Public Overrides Sub RunStress(ByVal mode As Short, ByVal EventID As Short, ByRef StressParam As String)
    End Sub

    Public Overrides Sub ValidateStressParam(ByVal EventID As Short, ByRef StressParam As String, ByRef isValidParam As Boolean)
    End Sub
End Class
