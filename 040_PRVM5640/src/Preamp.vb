Imports PreampBaseNET

''' <summary>
''' Driver of the VM5640 and VM5840 preamps. Register 0 holds the identification, 3 the DBHV
''' threshold code, 4 the control bits (bit 0 awake, bit 1 bias enable) and 6 the fault flags, as
''' the tests use them; register 1 holds the selected head (bits 0-2) and the servo bit (bit 3),
''' register 2 the read bias code and register 5 the write current code.
''' </summary>
Public Class Preamp
    Inherits clsPreampBase

    Const ErrModID As String = "Preamp: "
    ''' <summary>
    ''' The heads the setup expects, from the host's "Head List" event.
    ''' </summary>
    Public HdList() As Boolean = {}
    Private mvarFaultMode As Boolean
    Private mvarSoftBiasEnab As Short

    Public Sub New()
        MyBase.New()
        ID = "VM5640"
        mvarWriteCurrent = 30
        mvarReadBias = 2.0#
        mvarHeadSelect = 0
        NumberOfHeads = 8
        Main.Pr = Me
        pIO = New clsPreampIO With {.Ext = New clsG2IO}
    End Sub

    Public Overrides Sub Initialize2(ByRef qsPtr As Object)
        Try
            Main.qst = qsPtr
            CurHdw = Main.qst.QSTHardware
            Dim StaticTests As Object = Main.qst.StaticTests
            colHdTestsNET.Clear()
            ColSystemTestsNET.Clear()
            clsPrTemplate.AddTest(ColSystemTestsNET, StaticTests, New IdentificationTests)
            clsPrTemplate.AddTest(colHdTestsNET, StaticTests, New FaultTests)
            clsPrTemplate.AddTest(colHdTestsNET, StaticTests, New DBHVTest)
            clsPrTemplate.AddTest(ColSystemTestsNET, StaticTests, New VCCTests)
            clsPrTemplate.AddTest(ColSystemTestsNET, StaticTests, New clsHeadDetection)
            ' The supplies the VCC test puts back: 5 V, unused, -5 V.
            CurHdw.SetVoltReg(1, 5)
            CurHdw.SetVoltReg(2, 0)
            CurHdw.SetVoltReg(4, -5)
            CurHdw.MiscIO(0)
            CurHdw.PrWrRdMode = 1
            CurHdw.BiasEnable = 0
        Catch ex As Exception
            ExceptionHandler(ex, "Initialize2", ErrModID)
        End Try
    End Sub

    Public Overrides Property HeadSelect() As Short
        Get
            Return mvarHeadSelect
        End Get
        Set(ByVal Value As Short)
            mvarHeadSelect = Value
            pIO.SetRegBits(1, 7, Value)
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
            pIO.SetRegBits(2, &HFF, CShort(Code))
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
            pIO.SetRegBits(5, &HFF, CShort(Code))
        End Set
    End Property

    Public Overrides Property PreampRdxRdyGain() As Single
        Get
            Return mvarPreampRdxRdyGain
        End Get
        Set(ByVal Value As Single)
            mvarPreampRdxRdyGain = Value
        End Set
    End Property

    ''' <summary>
    ''' True switches the fault line of the tester to fault mode, False back to BHV mode; head
    ''' selection is valid only in fault mode.
    ''' </summary>
    Public Property FaultMode() As Boolean
        Get
            Return mvarFaultMode
        End Get
        Set(ByVal Value As Boolean)
            mvarFaultMode = Value
            CurHdw.MiscIO(CShort(IIf(Value, 1, 0)))
        End Set
    End Property

    ''' <summary>
    ''' With Enable the servo bit is set and Head selected (the VCC test passes the highest head to
    ''' reach all heads); without it the bit is cleared and Head selected again.
    ''' </summary>
    Public Sub ServoMode(ByVal Enable As Boolean, ByVal Head As Short)
        pIO.SetRegBits(1, 8, IIf(Enable, 1, 0))
        HeadSelect = Head
    End Sub

    Public Overrides Sub PreampABHV(ByVal mode As Boolean)
        mvarPreampABHV = mode
        FaultMode = Not mode
    End Sub

    Public Overrides Sub PreampControlEventNET(ByVal EventName As String, ByRef RegValArr As DataTable)
        MyBase.PreampControlEventNET(EventName, RegValArr)
        Select Case EventName
            Case "Head List"
                ReDim HdList(RegValArr.Rows.Count - 1)
                For I As Integer = 0 To UBound(HdList)
                    HdList(I) = RegValArr.Rows(I).Item(0)
                Next
            Case "Preamp Servo"
                ServoMode(RegValArr.Rows(0).Item(0), RegValArr.Rows(0).Item(1))
        End Select
    End Sub

    ''' <summary>
    ''' Wakes the chip and writes the cached settings back.
    ''' </summary>
    Public Overrides Sub PowerUp()
        CurHdw.PrWrRdMode = 1
        CurHdw.BiasEnable = 0
        pIO.SetRegBits(4, 1, 1)
        HeadSelect = mvarHeadSelect
        WriteCurrent = mvarWriteCurrent
        ReadBias = mvarReadBias
    End Sub

    Public Overrides Sub PowerDown()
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
