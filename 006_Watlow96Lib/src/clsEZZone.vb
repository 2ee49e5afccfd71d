' Drives a temperature controller over Modbus by reading and writing numbered registers through
' the inherited modBus object. EstablishConnection has to run first: it opens the port and records
' the device ID only if the model register matches, and the set point and auto-tune methods do
' nothing until that ID is at least 1. ProgramFirmware pushes a fixed configuration. The Cooler,
' ControlMode, HeaterOn and HeaterOff members then switch outputs and modes at run time. PID
' values are cached in inherited fields; setters write through only when Present, and ReadBackPID
' refreshes the cache from the device.
Imports System.Runtime.InteropServices

<ClassInterface(ClassInterfaceType.AutoDual)> _
<ComVisible(True)> _
Public Class clsEZZone : Inherits clsWatlow

  ''' <summary>
  ''' Prefix passed to ExceptionHandler so logged errors name this class.
  ''' </summary>
  Private Const ErrModID As String = "clsEZZone: "
  ''' <summary>
  ''' Value that register ModelNumber must return for EstablishConnection to accept the device.
  ''' </summary>
  Private Const CompatibleModel As Short = 28

  ''' <summary>
  ''' Register addresses given to the modBus calls; the chosen call decides whether an address is
  ''' read or written as Int, UInt or Float.
  ''' </summary>
  Enum Registers As UInt16
    ModelNumber = 0
    Decimal1 = 398
    CorFCom = 1838
    CorFGlobal = 2490
    InputErrorLatching = 414
    FailureMode = 2184
    OpenLoopDetect = 1922
    SensorType1 = 368
    rtdLeads = 372
    RangeLow1 = 392
    RangeHigh1 = 394
    InputSoftwareFilter1 = 386
    Output1 = 722
    Output3 = 802
    Scale1High = 738
    Output1High = 746
    Scale2High = 818
    Output2High = 826
    ControlMode = 1880
    AutoTune = 1920
    AutoTuneSetPoint = 1918
    CalibrationOffset = 382
    DeadBand = 1898
    ManualDefaultPower = 2162
    Propband1 = 1892
    Propband2 = 1890
    Integral1 = 1894
    Derivative1 = 1896
    Hysteresis1 = 1902
    Hysteresis2 = 1900
    SetPoint1 = 2160
    PercentOutput = 1908
    HighResolution = 360
    AmbientTemperature = 366
    modBusWordOrder = 2488
    CoolAlg = 1886
    HeatAlg = 1884
    DigitalInput = 1020
  End Enum

  Public Overrides Sub ProgramFirmware()
    Try

      ' The word-order register is written before any float write below. Each write runs in order,
      ' so an exception stops the rest while earlier writes stay on the device.
      modBus.WriteRegisterUInt(Registers.modBusWordOrder, 1331)

      modBus.WriteRegisterUInt(Registers.CorFGlobal, 15)
      modBus.WriteRegisterUInt(Registers.CorFCom, 15)

      modBus.WriteRegisterUInt(Registers.Decimal1, 94)
      modBus.WriteRegisterInt(Registers.InputErrorLatching, 63)
      modBus.WriteRegisterInt(Registers.FailureMode, 62)
      modBus.WriteRegisterInt(Registers.OpenLoopDetect, 59)
      modBus.WriteRegisterInt(Registers.SensorType1, 113)
      modBus.WriteRegisterInt(Registers.rtdLeads, 2)
      modBus.WriteRegisterFloat(Registers.RangeLow1, -50)
      modBus.WriteRegisterFloat(Registers.RangeHigh1, 400)
      modBus.WriteRegisterFloat(Registers.InputSoftwareFilter1, 1)   'reommended
      ' Output1 and Output3 always get the values the Cooler setter uses for cooling, whatever
      ' Cooler is; only CoolAlg depends on it here.
      modBus.WriteRegisterInt(Registers.Output1, 20)
      modBus.WriteRegisterInt(Registers.Output3, 36)
      modBus.WriteRegisterInt(Registers.HeatAlg, 71)
      If Not Cooler Then
        modBus.WriteRegisterInt(Registers.CoolAlg, 62)
      Else
        modBus.WriteRegisterInt(Registers.CoolAlg, 71)
      End If
      modBus.WriteRegisterFloat(Registers.Scale1High, 10.0F)
      modBus.WriteRegisterFloat(Registers.Scale2High, 10.0F)
      modBus.WriteRegisterFloat(Registers.Output1High, 100)
      modBus.WriteRegisterFloat(Registers.Output2High, 100)
      ' 54 is the same code the ControlMode property writes for CtrlMode.wManual.
      modBus.WriteRegisterInt(Registers.ControlMode, 54)
      modBus.WriteRegisterInt(Registers.AutoTune, 59)
      modBus.WriteRegisterFloat(Registers.AutoTuneSetPoint, 99)  'this is a percentage of heat set point range - default is 99%
      modBus.WriteRegisterFloat(Registers.CalibrationOffset, 0)  'Maybe should default to 2
      modBus.WriteRegisterFloat(Registers.DeadBand, 0.1F)
      modBus.WriteRegisterFloat(Registers.ManualDefaultPower, 0)

    Catch ex As Exception
      ExceptionHandler(ex, ErrModID, "ProgramFirmware")
    End Try
  End Sub

  Public Overrides Function EstablishConnection(ByVal CommPort As String, ByVal BaudRate As Integer, Optional ByRef quiet As Boolean = False) As Short

    Try
      ' The port is initialised and CurrentInstance recorded before the model check, so both are
      ' set even when the model is rejected.
      modBus.InitComms(CommPort, BaudRate, 1)

      CurrentInstance = CommPort

      modBus.OpenPort(True)
      Dim result As Short = modBus.ReadRegisterInt(Registers.ModelNumber)
      ' For a mismatch the port is closed and the read value is still returned, so the caller gets
      ' the wrong model number rather than 0.
      If result <> CompatibleModel Then
        modBus.ClosePort()
        RaiseUserFeedback("Unable to establish ezZone connection [" & result.ToString & "]", 0.0)
      Else
        mlDeviceID = result
      End If
      Return result
    Catch ex As Exception
      ' The close is wrapped in its own Try so a failure while closing does not hide the original
      ' exception; Nothing converts to 0 as a Short.
      Try : modBus.ClosePort() : Catch : End Try
      ExceptionHandler(ex, ErrModID, "EstablishConnection")
      Return Nothing
    End Try

  End Function

  Public Overrides Property PropBand1() As Double
        Get
            ' The getter returns only the cached value and never reads the device; ReadBackPID is
            ' what refreshes the cache.
            Return mvarPb1
        End Get
        Set(ByVal Value As Double)
            ' The cache is updated even when not Present, so values set offline are kept but not
            ' sent until set again.
            If Present Then modBus.WriteRegisterFloat(Registers.Propband1, Value)
            mvarPb1 = Value
        End Set
    End Property

    Public Overrides Property PropBand2() As Double
        Get
            Return mvarPb2
        End Get
        Set(ByVal Value As Double)
            If Present Then modBus.WriteRegisterFloat(Registers.Propband2, Value)
            mvarPb2 = Value
        End Set
    End Property

    Public Overrides Property Integral1() As Double
        Get
            Return mvarIt1
        End Get
        Set(ByVal Value As Double)
            If Present Then modBus.WriteRegisterFloat(Registers.Integral1, Value)
            mvarIt1 = Value
        End Set
    End Property

    Public Overrides Property Integral2() As Double
        Get
            ' This controller has no second integral: the getter always gives 0 and the setter
            ' discards its value.
            Return 0
        End Get
        Set(ByVal Value As Double)
        End Set
    End Property


    Public Overrides Property Derivative1() As Double
        Get
            Return mvarDe1
        End Get
        Set(ByVal Value As Double)
            If Present Then modBus.WriteRegisterFloat(Registers.Derivative1, Value)
            mvarDe1 = Value
        End Set
    End Property

  Public Overrides Sub SetInstrumentSetPoint(ByVal vdata As Double)
    Try

      If mlDeviceID < 1 Then Exit Sub

      modBus.WriteRegisterFloat(Registers.SetPoint1, vdata)

    Catch ex As Exception
      ExceptionHandler(ex, ErrModID, "SetInstrumentSetPoint")
    End Try
  End Sub

  Public Overrides Function GetInstrumentSetPoint() As Double
    Try

      If mlDeviceID < 1 Then Return 0.0

      Dim result As Single = modBus.ReadRegisterFloat(Registers.SetPoint1)

      ' The raw register value goes through CalTransformFromSet and is rounded to two places, e.g.
      ' a transformed 25.456 comes back as 25.46.
      Return Math.Round(CalTransformFromSet(result), 2)

    Catch ex As Exception
      ExceptionHandler(ex, ErrModID, "GetInstrumentSetPoint")
      Return 0.0
    End Try
  End Function

  Public Overrides Property Derivative2() As Double
        Get
            Return 0
        End Get
        Set(ByVal Value As Double)
        End Set
    End Property

  Public Overrides Function GetTemperature() As Single

    If Not Present Then Return 0.0
    Try
      Dim temp As Single = modBus.ReadRegisterFloat(Registers.HighResolution)

      ' Same transform and rounding as GetInstrumentSetPoint, narrowed to Single; errors go to a
      ' message box instead of ExceptionHandler.
      Return CSng(Math.Round(CalTransformFromSet(temp), 2))
    Catch ex As Exception
      MsgBox("clsEZZone: GetTemperature " & ex.Message)
      Return 0.0
    End Try
  End Function


  Public Overrides Function GetPowerOutput() As Double

    If Not Present Then Return 0.0
    Try
      ' Returned as read, with no calibration transform or rounding.
      Return modBus.ReadRegisterFloat(Registers.PercentOutput)


    Catch ex As Exception
      MsgBox("clsEZZone: GetPowerOutput  " & ex.Message)
      Return 0
    End Try
  End Function

  Public Overrides Property CalibrationOffset() As Double
    Get
      If Present Then
        Return modBus.ReadRegisterFloat(Registers.CalibrationOffset)
      Else
        Return mvarCalibrationOffset
      End If
    End Get
    Set(ByVal Value As Double)
      If Present Then
        modBus.WriteRegisterFloat(Registers.CalibrationOffset, Value)
        ' After writing, the cache is filled from a read-back, so it holds what the device stored
        ' rather than the requested value.
        mvarCalibrationOffset = modBus.ReadRegisterFloat(Registers.CalibrationOffset)
      Else
        mvarCalibrationOffset = Value
      End If

    End Set
  End Property

  Public Overrides Function HeaterOn() As Boolean
    Try
      If mvarWatlowDisabled Then Return False

      ' If power is already on, nothing is written and True is returned.
      If PowerOn Then
        HeaterOn = True
      Else
        ' 10 is the code ControlMode writes for wNormal; PowerOn and NeedsSettling change only if
        ' the write reports success.
        If modBus.WriteRegisterUInt(Registers.ControlMode, 10) = True Then  'Auto/ manual mode
          HeaterOn = True         'do not reset set the point because it may be a Ramp in Progress
          PowerOn = True
          'turn on power
          NeedsSettling = True
        Else
          HeaterOn = False
          PowerOn = False
        End If
      End If


      If Not AuxIO Is Nothing Then AuxIO.SetActiveLED(PowerOn)

    Catch ex As Exception
      ExceptionHandler(ex, ErrModID, "HeaterOn")
      Return False
    End Try
  End Function

  Public Overrides Function HeaterOff() As Boolean
    If mvarWatlowDisabled Or Not Present Then Return False
    Try

      ' The result of this write is not checked: HeaterOff returns True whenever both writes
      ' finish without an exception.
      modBus.WriteRegisterUInt(Registers.ControlMode, 62)  'Manual mode
      modBus.WriteRegisterFloat(Registers.ManualDefaultPower, 0)

      HeaterOff = True
      PowerOn = False

      ' AndAlso guards the Nothing check; the chiller flag is cleared only when it is set and
      ' Cooler is True.
      If Not AuxIO Is Nothing AndAlso AuxIO.tEChiller And Cooler Then AuxIO.tEChiller = False

      NeedsSettling = False

      'piping off
      If Not AuxIO Is Nothing Then AuxIO.SetActiveLED(PowerOn)


    Catch ex As Exception
      ExceptionHandler(ex, ErrModID, "HeaterOff")
      Return False
    End Try
  End Function

  Public Overrides WriteOnly Property ControlMode() As CtrlMode

    Set(ByVal Value As CtrlMode)

      ' wNormal maps to 10 and wManual to 54, and every other CtrlMode maps to 62, the code
      ' HeaterOff uses.
      If Value = CtrlMode.wNormal Then
        modBus.WriteRegisterUInt(Registers.ControlMode, 10)
      ElseIf Value = CtrlMode.wManual Then
        modBus.WriteRegisterUInt(Registers.ControlMode, 54)
      Else
        modBus.WriteRegisterUInt(Registers.ControlMode, 62)
      End If

    End Set

  End Property

  Public Overrides Property Cooler() As Boolean
    Get
      Return lCooler
    End Get

    Set(ByVal Value As Boolean)
      ' The flag is stored before the Present check, so it survives offline and is read by
      ' ProgramFirmware and AutoTune.
      lCooler = Value
      If Not Present Then Exit Property

      If Value Then
        Dim output1 As Short = 20
        modBus.WriteRegisterInt(Registers.Output1, output1)

        Dim output3 As Short = 36
        modBus.WriteRegisterInt(Registers.Output3, output3)

        ' The scale follows PowerCap as a percentage of 10: PowerCap 80 gives 8.0, and 100 gives
        ' the 10.0 that ProgramFirmware writes.
        modBus.WriteRegisterFloat(Registers.Scale1High, 10.0F * PowerCap / 100.0F)
        modBus.WriteRegisterFloat(Registers.Scale2High, 10.0F * PowerCap / 100.0F)

      Else
        ' In heating mode the output codes move: Output1 takes 36, which Output3 uses when
        ' cooling, and Output3 takes 62.
        modBus.WriteRegisterInt(Registers.Output1, 36)
        modBus.WriteRegisterInt(Registers.Output3, 62)
        modBus.WriteRegisterFloat(Registers.Scale1High, 10.0F * PowerCap / 100.0F)
        modBus.WriteRegisterFloat(Registers.Scale2High, 10.0F * PowerCap / 100.0F)
      End If


    End Set
  End Property

  Public Overrides ReadOnly Property AutoTuneDone() As Boolean
    Get
      ' Register 1932 is not in Registers; the tune counts as done only when it reads exactly 62.
      Return modBus.ReadRegisterUInt(1932) = 62
    End Get
  End Property

    Public Overrides Sub ReadBackPID()
        ' Each PID term is read as Single, widened to Double and rounded to two places before it
        ' replaces its cache field.
        mvarPb1 = Math.Round(CDbl(modBus.ReadRegisterFloat(Registers.Propband1)), 2)
        mvarPb2 = Math.Round(CDbl(modBus.ReadRegisterFloat(Registers.Propband2)), 2)
        mvarDe1 = Math.Round(CDbl(modBus.ReadRegisterFloat(Registers.Derivative1)), 2)
        mvarIt1 = Math.Round(CDbl(modBus.ReadRegisterFloat(Registers.Integral1)), 2)

    End Sub

  Public Overrides Sub AutoTune(ByRef atSetPoint As Double, ByRef PIDoption As Short)

    Try
      ' Does nothing until EstablishConnection has stored a device ID.
      If mlDeviceID <= 0 Then Exit Sub

      modBus.WriteRegisterInt(Registers.AutoTuneSetPoint, 99)
      Dim ats As Single
      ' Both branches run the same steps whatever Cooler is.
      If Cooler Then

        If Validate(atSetPoint, LowTemperatureLimit, HighTemperatureLimit) Then
          ' ats is a Single, so the set point handed back to the caller through ByRef atSetPoint
          ' has Single precision.
          ats = atSetPoint
          SetTemperature(ats)
          atSetPoint = ats

          'just settle for 3 seconds

          gTimer.Wait(3000)

          TempContSetpoint = atSetPoint
          LastTemperaturePeak = GetTemperature()

        End If
        ' This runs even when Validate fails, so auto-tune starts at the device's current set
        ' point, and PowerOn becomes True without HeaterOn.
        ControlMode = CtrlMode.wNormal
        modBus.WriteRegisterInt(Registers.AutoTune, 106)  'Do one shot, autotunr 50-210 from the correct place, not to rely first on register 550
        PowerOn = True

      Else

        If Validate(atSetPoint, LowTemperatureLimit, HighTemperatureLimit) Then
          ats = atSetPoint

          SetTemperature(ats)
          atSetPoint = ats

          'just settle for 3 seconds

          gTimer.Wait(3000)


          TempContSetpoint = atSetPoint
          LastTemperaturePeak = GetTemperature()

        End If
        ControlMode = CtrlMode.wNormal
        modBus.WriteRegisterInt(Registers.AutoTune, 106)  'Do one shot, autotunr 50-210 from the correct place, not to rely first on register 550
        PowerOn = True

      End If
    Catch ex As Exception
      ' A failure part way through leaves any earlier writes, such as the new set point, in place
      ' on the device.
      ExceptionHandler(ex, ErrModID, "AutoTune")
    End Try

  End Sub

End Class
