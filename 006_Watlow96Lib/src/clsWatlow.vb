Imports System.Runtime.InteropServices

''' <summary>
''' The Watlow Series 96 temperature controller on a serial port (Modbus RTU through modBus), as the
''' option's hardware (clsHOption.Hardware): set point, heater on and off, PID and calibration, the
''' settle rule the tests wait on, a poll of temperature, set point and power for the screens, and its
''' parameters in Watlow.xml (MyDataSet). clsEZZone inherits it for the EZ-Zone controller and its
''' registers. TempApp reaches it as Q97Shared.iTempController.
''' </summary>
<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)>
Public Class clsWatlow
    Implements Q97Shared.iTempController

    Private Const ErrModID As String = "clsWatlow: "
    Private Const CompatibleModel As Short = 96

    ''' <summary>
    ''' Registers of the Series 96 this class reads and writes. Temperatures, power and PID values
    ''' are held in tenths.
    ''' </summary>
    Enum Registers As UInt16
        ModelNumber = 0
        Process1 = 100
        PercentOutput = 103
        SetPoint1 = 300
        ControlMode = 301
        AutoTune = 304
        AutoTuneStatus = 305
        Propband1 = 500
        Integral1 = 501
        Derivative1 = 502
        Propband2 = 510
        Integral2 = 511
        Derivative2 = 512
        CalibrationOffset = 604
        Output1 = 700
        Output2 = 717
        PowerLimit = 722
    End Enum

    ''' <summary>
    ''' wNormal runs the control loop, wManual holds the raw power (frmDiagnostics' raw power mode).
    ''' </summary>
    Public Enum CtrlMode As Short
        wNormal = 0
        wManual = 1
    End Enum

    ''' <summary>
    ''' One poll of the controller: temperature, set point and power with the time it was taken.
    ''' </summary>
    Public Structure PollUnit
        Public Temp As Double
        Public SetPt As Double
        Public Pwr As Double
        Public lastTime As Date
        Public msPortion As Integer
    End Structure

    ''' <summary>
    ''' One poll of the cold option's ambient sensor. lastTime stays 0 while none succeeded.
    ''' </summary>
    Public Structure AuxPollUnit
        Public Amb As Single
        Public DewP As Single
        Public Humid As Single
        Public lastTime As Date
        Public msPortion As Integer
    End Structure

    Public Event SettleChanged(ByVal settled As Boolean)
    Public Event UserFeedback(ByRef fb As String, ByRef prog As Single)

    Public modBus As New clsModBus
    ''' <summary>The cold option's helper (ColdOptionAssist), late bound; Nothing without it.</summary>
    Public AuxIO As Object
    Public CurrentInstance As String = ""
    Public MyDataSet As New DataSet("Watlow")

    Protected mlDeviceID As Short
    Protected mvarWatlowDisabled As Boolean
    Protected lCooler As Boolean
    Protected mvarPb1, mvarPb2, mvarIt1, mvarIt2, mvarDe1, mvarDe2 As Double
    Protected mvarCalibrationOffset As Double

    Public PowerOn As Boolean
    Public NeedsSettling As Boolean
    Public TempContSetpoint As Double
    Public LastSetPoint As Double
    Public LastTemperaturePeak As Double
    Public LastUnsettledMeasuredAt As Date = Now
    Public SetPointPaused As Boolean
    Public LastPoll As PollUnit
    Public LastAuxPoll As AuxPollUnit
    Public PlotViewWindowS As Double = 3600
    Public UnitSerialNumber As Integer

    ' Parameters kept in Watlow.xml: each row of MyDataSet's table is one of these properties by name.
    Public Property Configuration As String = ""
    Public Property CalibrationType As Short = 1
    Public Property TempACoeff As Double = 0
    Public Property TempBCoeff As Double = 1
    Public Property TempCCoeff As Double = 0
    Public Property ReadTempACoeff As Double = 1
    Public Property ReadTempBCoeff As Double = 0
    Public Property LowTemperatureLimit As Double = 20
    Public Property HighTemperatureLimit As Double = 150
    Public Property PowerCap As Double = 100
    ''' <summary>Band around the set point (deg C) the temperature must stay in to count as settled.</summary>
    Public Property ThresholdTemperature As Double = 0.5
    ''' <summary>Seconds the temperature must stay in the band before it counts as settled.</summary>
    Public Property ThresholdTime As Double = 30

    Private Shared ReadOnly XmlParams() As String = {"Configuration", "CalibrationType", "TempACoeff", "TempBCoeff", "TempCCoeff",
        "ReadTempACoeff", "ReadTempBCoeff", "LowTemperatureLimit", "HighTemperatureLimit", "Propband1", "Integral1", "Derivative1",
        "Propband2", "Integral2", "Derivative2", "Cooler", "PowerCap", "ThresholdTemperature", "ThresholdTime"}

    Private _Abort As Boolean
    Private _HeaterOffDuringACTests As Boolean
    Private WithEvents tmrPoll As New System.Timers.Timer(1000)

    Public Sub New()
        Dim t As DataTable = MyDataSet.Tables.Add("Parameters")
        t.Columns.Add("Name", GetType(String))
        t.Columns.Add("Value", GetType(String))
        t.PrimaryKey = New DataColumn() {t.Columns("Name")}
        For Each p As String In XmlParams
            t.Rows.Add(p, "")
        Next
    End Sub

#Region " Connection "
    ''' <summary>
    ''' Reads Watlow.xml into the parameters, connects on CommPort and, when a controller answers,
    ''' programs it, reads back its PID and starts the poll. Returns 1 when the port answered with no
    ''' controller of this model (clsHOption then tries the EZ-Zone), else 0.
    ''' </summary>
    Public Function Initialize(ByVal CommPort As String, Optional ByVal quiet As Boolean = False) As Short
        RestoreXML(quiet)
        Dim model As Short = EstablishConnection(CommPort, 9600, quiet)
        If Not Present Then Return CShort(IIf(model <> 0, 1, 0))
        ProgramFirmware()
        ReadBackPID()
        Cooler = lCooler
        tmrPoll.Start()
        Return 0
    End Function

    ''' <summary>
    ''' Opens CommPort and reads the model number. A port this computer does not have means no
    ''' controller: nothing is opened and 0 is returned.
    ''' </summary>
    Public Overridable Function EstablishConnection(ByVal CommPort As String, ByVal BaudRate As Integer, Optional ByRef quiet As Boolean = False) As Short
        Try
            CurrentInstance = CommPort
            If Array.IndexOf(System.IO.Ports.SerialPort.GetPortNames(), CommPort) < 0 Then
                RaiseUserFeedback("No controller: port " & CommPort & " not found", 0)
                Return 0
            End If
            modBus.InitComms(CommPort, BaudRate, 1)
            modBus.OpenPort(True)
            Dim result As Short = modBus.ReadRegisterInt(Registers.ModelNumber)
            If result <> CompatibleModel Then
                modBus.ClosePort()
                RaiseUserFeedback("Unable to establish Watlow 96 connection [" & result.ToString & "]", 0)
            Else
                mlDeviceID = result
            End If
            Return result
        Catch ex As Exception
            Try : modBus.ClosePort() : Catch : End Try
            If Not quiet Then ExceptionHandler(ex, ErrModID, "EstablishConnection")
            Return 0
        End Try
    End Function

    Public Sub DestroyConnection()
        tmrPoll.Stop()
        modBus.ClosePort()
        mlDeviceID = 0
    End Sub

    ''' <summary>
    ''' The Series 96 keeps its input and output setup in the controller; only the EZ-Zone is
    ''' programmed on connection.
    ''' </summary>
    Public Overridable Sub ProgramFirmware()
    End Sub

    Protected Sub RaiseUserFeedback(ByVal fb As String, ByVal prog As Single)
        RaiseEvent UserFeedback(fb, prog)
    End Sub
#End Region

#Region " iTempController "
    Public ReadOnly Property Present As Boolean Implements Q97Shared.iTempController.Present
        Get
            Return mlDeviceID > 0
        End Get
    End Property

    Public ReadOnly Property IsPowerON As Boolean Implements Q97Shared.iTempController.IsPowerON
        Get
            Return PowerOn
        End Get
    End Property

    Public Property Abort As Boolean Implements Q97Shared.iTempController.Abort
        Get
            Return _Abort
        End Get
        Set(ByVal value As Boolean)
            _Abort = value
        End Set
    End Property

    Public Property HeaterOffDuringACTests As Boolean Implements Q97Shared.iTempController.HeaterOffDuringACTests
        Get
            Return _HeaterOffDuringACTests
        End Get
        Set(ByVal value As Boolean)
            _HeaterOffDuringACTests = value
        End Set
    End Property

    Public ReadOnly Property MinimumTemperature As Single Implements Q97Shared.iTempController.MinimumTemperature
        Get
            Return CSng(LowTemperatureLimit)
        End Get
    End Property

    Public ReadOnly Property MaximumTemperature As Single Implements Q97Shared.iTempController.MaximumTemperature
        Get
            Return CSng(HighTemperatureLimit)
        End Get
    End Property

    ''' <summary>
    ''' Calibrated temperature: the reading in tenths, corrected by the read coefficients and the
    ''' set transform. 0 without a controller.
    ''' </summary>
    Public Overridable Function GetTemperature() As Single Implements Q97Shared.iTempController.GetTemperature
        If Not Present Then Return 0.0
        Dim raw As Double = modBus.ReadRegisterInt(Registers.Process1) / 10.0
        Return CSng(Math.Round(CalTransformFromSet(ReadTempACoeff * raw + ReadTempBCoeff), 2))
    End Function

    ''' <summary>
    ''' Takes NewTemp as the new set point when it lies within the temperature limits and starts
    ''' the settling from it.
    ''' </summary>
    Public Function SetTemperature(ByRef NewTemp As Single) As Boolean Implements Q97Shared.iTempController.SetTemperature
        If mvarWatlowDisabled Then Return False
        If Not Validate(NewTemp, LowTemperatureLimit, HighTemperatureLimit) Then Return False
        LastSetPoint = TempContSetpoint
        TempContSetpoint = NewTemp
        If Present Then SetInstrumentSetPoint(CalTransformToSet(NewTemp))
        LastUnsettledMeasuredAt = Now
        NeedsSettling = True
        RaiseEvent SettleChanged(False)
        Return True
    End Function

    ''' <summary>
    ''' Reads the temperature and applies the settle rule to it (see CheckSettled).
    ''' </summary>
    Public Function IsSettled() As Boolean Implements Q97Shared.iTempController.IsSettled
        Return CheckSettled(GetTemperature(), Now)
    End Function

    Public Overridable Function HeaterOn() As Boolean Implements Q97Shared.iTempController.HeaterOn
        Try
            If mvarWatlowDisabled Or Not Present Then Return False
            If Not PowerOn Then
                PowerOn = modBus.WriteRegisterUInt(Registers.ControlMode, 0)
                NeedsSettling = PowerOn
            End If
            If Not AuxIO Is Nothing Then AuxIO.SetActiveLED(PowerOn)
            Return PowerOn
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "HeaterOn")
            Return False
        End Try
    End Function

    Public Overridable Function HeaterOff() As Boolean Implements Q97Shared.iTempController.HeaterOff
        If mvarWatlowDisabled Or Not Present Then Return False
        Try
            modBus.WriteRegisterUInt(Registers.ControlMode, 2)
            PowerOn = False
            NeedsSettling = False
            If Not AuxIO Is Nothing Then AuxIO.SetActiveLED(PowerOn)
            Return True
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "HeaterOff")
            Return False
        End Try
    End Function

    Public Function GetAmbient() As Single Implements Q97Shared.iTempController.GetAmbient
        Return LastAuxPoll.Amb
    End Function

    Public Function GetHumidity() As Single Implements Q97Shared.iTempController.GetHumidity
        Return LastAuxPoll.Humid
    End Function
#End Region

    ''' <summary>
    ''' The settle rule: a temperature ThresholdTemperature or more away from the set point restarts
    ''' the settling clock; one that has stayed within the band for ThresholdTime seconds ends the
    ''' settling (SettleChanged(True)). Returns whether the controller is settled.
    ''' </summary>
    Public Function CheckSettled(ByVal temperature As Double, ByVal at As Date) As Boolean
        If Math.Abs(temperature - TempContSetpoint) >= ThresholdTemperature Then
            LastUnsettledMeasuredAt = at
        ElseIf NeedsSettling AndAlso (at - LastUnsettledMeasuredAt).TotalSeconds >= ThresholdTime Then
            NeedsSettling = False
            RaiseEvent SettleChanged(True)
        End If
        Return Not NeedsSettling
    End Function

    ''' <summary>
    ''' The set point as the controller shows it; setting it is SetTemperature (the sequencer's
    ''' "SetPoint" stress).
    ''' </summary>
    Public Property SetPoint As Double
        Get
            Return TempContSetpoint
        End Get
        Set(ByVal value As Double)
            SetTemperature(CSng(value))
        End Set
    End Property

    ''' <summary>
    ''' The last poll by index: 0 temperature, 1 set point, 2 power.
    ''' </summary>
    Default Public ReadOnly Property PollValue(ByVal index As Integer) As Double
        Get
            Return {LastPoll.Temp, LastPoll.SetPt, LastPoll.Pwr}(index)
        End Get
    End Property

    Private Sub tmrPoll_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrPoll.Elapsed
        If Not Present Then Exit Sub
        Dim p As PollUnit
        p.Temp = GetTemperature()
        p.SetPt = TempContSetpoint
        p.Pwr = GetPowerOutput()
        p.lastTime = Now
        p.msPortion = p.lastTime.Millisecond
        LastPoll = p
        If p.Temp > LastTemperaturePeak Then LastTemperaturePeak = p.Temp
        If NeedsSettling Then CheckSettled(p.Temp, p.lastTime)
    End Sub

#Region " Instrument "
    Public Overridable Sub SetInstrumentSetPoint(ByVal vdata As Double)
        If mlDeviceID < 1 Then Exit Sub
        modBus.WriteRegisterInt(Registers.SetPoint1, CShort(vdata * 10))
    End Sub

    Public Overridable Function GetInstrumentSetPoint() As Double
        If mlDeviceID < 1 Then Return 0.0
        Return Math.Round(CalTransformFromSet(modBus.ReadRegisterInt(Registers.SetPoint1) / 10.0), 2)
    End Function

    Public Overridable Function GetPowerOutput() As Double
        If Not Present Then Return 0.0
        Return modBus.ReadRegisterInt(Registers.PercentOutput) / 10.0
    End Function

    Public Overridable WriteOnly Property ControlMode As CtrlMode
        Set(ByVal Value As CtrlMode)
            modBus.WriteRegisterUInt(Registers.ControlMode, CUShort(IIf(Value = CtrlMode.wNormal, 0, 1)))
        End Set
    End Property

    ''' <summary>
    ''' Cooling uses output 2 for the chiller; the power limit follows PowerCap.
    ''' </summary>
    Public Overridable Property Cooler As Boolean
        Get
            Return lCooler
        End Get
        Set(ByVal Value As Boolean)
            lCooler = Value
            If Not Present Then Exit Property
            modBus.WriteRegisterInt(Registers.Output2, CShort(IIf(Value, 1, 0)))
            modBus.WriteRegisterInt(Registers.PowerLimit, CShort(PowerCap * 10))
        End Set
    End Property

    Public Overridable Property CalibrationOffset As Double
        Get
            If Present Then Return modBus.ReadRegisterInt(Registers.CalibrationOffset) / 10.0
            Return mvarCalibrationOffset
        End Get
        Set(ByVal Value As Double)
            mvarCalibrationOffset = Value
            If Present Then modBus.WriteRegisterInt(Registers.CalibrationOffset, CShort(Value * 10))
        End Set
    End Property

    Public Overridable Property PropBand1 As Double
        Get
            Return mvarPb1
        End Get
        Set(ByVal Value As Double)
            If Present Then modBus.WriteRegisterInt(Registers.Propband1, CShort(Value * 10))
            mvarPb1 = Value
        End Set
    End Property

    Public Overridable Property PropBand2 As Double
        Get
            Return mvarPb2
        End Get
        Set(ByVal Value As Double)
            If Present Then modBus.WriteRegisterInt(Registers.Propband2, CShort(Value * 10))
            mvarPb2 = Value
        End Set
    End Property

    Public Overridable Property Integral1 As Double
        Get
            Return mvarIt1
        End Get
        Set(ByVal Value As Double)
            If Present Then modBus.WriteRegisterInt(Registers.Integral1, CShort(Value * 10))
            mvarIt1 = Value
        End Set
    End Property

    Public Overridable Property Integral2 As Double
        Get
            Return mvarIt2
        End Get
        Set(ByVal Value As Double)
            If Present Then modBus.WriteRegisterInt(Registers.Integral2, CShort(Value * 10))
            mvarIt2 = Value
        End Set
    End Property

    Public Overridable Property Derivative1 As Double
        Get
            Return mvarDe1
        End Get
        Set(ByVal Value As Double)
            If Present Then modBus.WriteRegisterInt(Registers.Derivative1, CShort(Value * 10))
            mvarDe1 = Value
        End Set
    End Property

    Public Overridable Property Derivative2 As Double
        Get
            Return mvarDe2
        End Get
        Set(ByVal Value As Double)
            If Present Then modBus.WriteRegisterInt(Registers.Derivative2, CShort(Value * 10))
            mvarDe2 = Value
        End Set
    End Property

    Public Overridable Sub ReadBackPID()
        mvarPb1 = modBus.ReadRegisterInt(Registers.Propband1) / 10.0
        mvarPb2 = modBus.ReadRegisterInt(Registers.Propband2) / 10.0
        mvarIt1 = modBus.ReadRegisterInt(Registers.Integral1) / 10.0
        mvarIt2 = modBus.ReadRegisterInt(Registers.Integral2) / 10.0
        mvarDe1 = modBus.ReadRegisterInt(Registers.Derivative1) / 10.0
        mvarDe2 = modBus.ReadRegisterInt(Registers.Derivative2) / 10.0
    End Sub

    Public Overridable ReadOnly Property AutoTuneDone As Boolean
        Get
            Return modBus.ReadRegisterUInt(Registers.AutoTuneStatus) = 0
        End Get
    End Property

    ''' <summary>
    ''' Goes to atSetPoint (within the limits) and starts the controller's tune of PID set
    ''' PIDoption (1 both, 2 first, 3 second).
    ''' </summary>
    Public Overridable Sub AutoTune(ByRef atSetPoint As Double, ByRef PIDoption As Short)
        Try
            If mlDeviceID <= 0 Then Exit Sub
            If Validate(atSetPoint, LowTemperatureLimit, HighTemperatureLimit) Then
                SetTemperature(CSng(atSetPoint))
                LastTemperaturePeak = GetTemperature()
            End If
            ControlMode = CtrlMode.wNormal
            modBus.WriteRegisterInt(Registers.AutoTune, PIDoption)
            PowerOn = True
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "AutoTune")
        End Try
    End Sub
#End Region

#Region " Calibration "
    ''' <summary>
    ''' Controller scale to temperature: A*x^2 + B*x + C.
    ''' </summary>
    Public Function CalTransformFromSet(ByVal x As Double) As Double
        Return TempACoeff * x * x + TempBCoeff * x + TempCCoeff
    End Function

    ''' <summary>
    ''' Temperature to controller scale, the inverse of CalTransformFromSet (the root nearest the
    ''' linear one when A is not 0).
    ''' </summary>
    Public Function CalTransformToSet(ByVal t As Double) As Double
        If TempACoeff = 0 Then Return (t - TempCCoeff) / TempBCoeff
        Dim d As Double = Math.Sqrt(TempBCoeff * TempBCoeff - 4 * TempACoeff * (TempCCoeff - t))
        Return (-TempBCoeff + Math.Sign(TempBCoeff) * d) / (2 * TempACoeff)
    End Function

    ''' <summary>
    ''' 1-Pt (CalibrationType 1): the controller's reading at the present set point is taken to be
    ''' FromTemp, which moves C. 4-Pt: the controller settles at four set points from FromTemp to
    ''' ToTemp and A, B and C are fitted to the readings against the set points.
    ''' </summary>
    Public Sub CalibrateTemperature(ByVal FromTemp As Double, ByVal ToTemp As Double)
        If Not Present Then
            RaiseUserFeedback("No controller to calibrate", 0)
            Exit Sub
        End If
        If CalibrationType = 1 Then
            TempCCoeff += FromTemp - GetTemperature()
            Exit Sub
        End If
        Dim x(4), y(4) As Double
        For i As Short = 1 To 4
            y(i) = FromTemp + (ToTemp - FromTemp) * (i - 1) / 3
            SetTemperature(CSng(y(i)))
            Do Until IsSettled() Or Abort
                System.Windows.Forms.Application.DoEvents()
            Loop
            If Abort Then Exit Sub
            x(i) = modBus.ReadRegisterInt(Registers.Process1) / 10.0
        Next
        Dim A, B, C, r As Double, errCode As Short
        regress.RegressionQ(x, y, 4, A, B, C, r, errCode)
        If errCode = 0 Then
            TempACoeff = A : TempBCoeff = B : TempCCoeff = C
        End If
    End Sub
#End Region

#Region " Parameters (Watlow.xml) "
    ''' <summary>
    ''' Writes the parameters to FileName, or to Watlow.xml in AppPath when it is "".
    ''' </summary>
    Public Sub StoreXML(ByVal FileName As String)
        If FileName = "" Then FileName = AppPath & "\Watlow.xml"
        For Each r As DataRow In MyDataSet.Tables(0).Rows
            r("Value") = CStr(CallByName(Me, CStr(r("Name")), CallType.Get))
        Next
        MyDataSet.Tables(0).AcceptChanges()
        MyDataSet.Tables(0).WriteXml(FileName, XmlWriteMode.IgnoreSchema)
    End Sub

    ''' <summary>
    ''' Reads Watlow.xml from AppPath into the parameters. Without the file the parameters keep
    ''' their values; unless quiet, that is reported.
    ''' </summary>
    Public Sub RestoreXML(ByVal quiet As Boolean)
        Dim f As String = AppPath & "\Watlow.xml"
        Try
            If IO.File.Exists(f) Then
                Dim ds As New DataSet
                ds.ReadXml(f)
                ' A file migrated from watlow.ini (INI2XML) keeps its values in the Setting table.
                For Each r As DataRow In If(ds.Tables.Contains("Setting"), ds.Tables("Setting"), ds.Tables(0)).Rows
                    If Array.IndexOf(XmlParams, CStr(r("Name"))) >= 0 Then CallByName(Me, CStr(r("Name")), CallType.Let, r("Value"))
                Next
            ElseIf Not quiet Then
                RaiseUserFeedback("No " & f & "; default parameters", 0)
            End If
            For Each r As DataRow In MyDataSet.Tables(0).Rows
                r("Value") = CStr(CallByName(Me, CStr(r("Name")), CallType.Get))
            Next
        Catch ex As Exception
            If Not quiet Then ExceptionHandler(ex, ErrModID, "RestoreXML")
        End Try
    End Sub
#End Region

End Class
