Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Windows.Forms.Application
Imports System.Runtime.InteropServices
Imports System.IO
<ComVisible(True)> <ClassInterface(ClassInterfaceType.AutoDual)>
Public Class clsSystem
    Implements INotifyPropertyChanged
    ' local variable(s) to hold property value(s)
    Private Const ErrModID As String = "System: "
    Public AvailPreamps() As String = Nothing

    Public Event NumberOfHeadsChanged(ByRef MaxHead As Short)
    Public Event PreampChipChanged(ByRef Preamp As String)
    Public Event RestoreParametersInitiate()
    Public Event RestoreParametersTerminate()
    Public Event StoreParametersInitiate()
    Public Event StoreParametersTerminate()
    Public Event TesterConfigChanged()
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Private dbPTR As OleDbConnection = Nothing
    Private DBPreamps As OleDbConnection    'currently open DB handle
    Private rsParameters As New DataTable

    Public SystemChangedDate As Date    'trigger recalculation of nominal bias point

    Private _BiasOnInWriteMode As Boolean
    Private _DefaultWriteCurrent As Single = 25
    Private _MaximumField As Single = 700
    Private _DefaultField As Single = 0
    Private _ReadBiasSwitch As Boolean
    Private _FieldPolarityEven, _FieldPolarityOdd As Short
    Private _PreHeatTime As Single
    Private _HeadType, _TConfig As Short
    Private _KBetaConstant As Single
    Private _SystemChanged As Boolean = True
    Private _HGAPreampGainFormula As String = ""
    Private _PreampChip As String = ""
    Private _NumberofHeads As Short = 1
    Private _DefaultWriteStop As Short
    Private _DefaultWriteFrequency As Single
    Private _VIBiasTMR As Single
    Private _StartupPreheatTime As Single
    Public AdjustGainCorrfactor As String = "1"
    Public AdjustGainforMRResOption As Short
    Private _CalcABHVOffsetMinBias As Single
    Private _ACTestBias As Double
    Public SysVolatileNull As clsAlterSystem
    Public SysVolatileCurrent As clsAlterSystem
    Private _auxbias(1) As Single
    Private _AuxBiasNegative As Short
    Private _ShieldBiasOnDynamic As Short
    Private _ShieldVolt(1) As Single
    Private _DefSamplingRate As Single = 500
    Private _DefWADCLFCutoff As Short = 0
    Private _AuxClampV(1) As Single
    Private _FloatUnselectedChannels As Boolean
    Private _Use2xBarG3ADC As Boolean
    Private _ShieldDefault As Short

    Private _ShieldBiasOnInReadMode As Short
    Private _ShieldBiasMode As Short
    Private _AuxBiasMode As Short
    Private _AdjustGainForMRRes As Boolean
    Private _WriteOffAfterStress As Boolean
    Private _FieldPolarityMethod As Short
    Private _EnabPreampAutoDetect As Boolean
    Private _BEMethod As BECtrl
    Private _CalcABHVOffsetMode As String
    Private _ABHVOffsetMaxResChange As Single
    Private _acgain As Short = 1
    Private _ELGDBias As Double
    Private _ELGDBiasMode As Integer
    Private _ELGDRWMode As Integer
    Private _ReadBiasMode As Integer
    Private _Comments, _TesterID, _LotID, _SpecID, _OperatorID, _PartID As String
    Private _CalcABHVOffsetBias1, _CalcABHVOffsetBias2 As Single
    Private _CalcABHVOffsetRes1, _CalcABHVOffsetRes2 As Single
    Private _BiasMode As Short
    Private _MRClampDuringWrite As Boolean

    Private _EnabCalcABHVOffset As Boolean
    Private _ClampVoltage As Single
    Private _MaximumBiasCurrent As Single
    Private _AuxBiasOnInReadMode As Boolean
    Private _AuxBiasEnable As Boolean
    Private _ShieldVoltEnable As Boolean
    Private _ReaderMap As Integer
    Public Enum BECtrl As Byte
        Bit
        Pin
    End Enum
    Private WithEvents HardwareReInitialized As clsHardware

    ''' <summary>
    ''' Valid indexes are 0 and 1. Index 0 is stored in the AuxClamp column and index 1 in ELGClamp.
    ''' </summary>
    Default Public Property AuxClampV(index As Byte) As Single
        Get
            Return _AuxClampV(index)
        End Get
        Set(value As Single)
            _AuxClampV(index) = value
        End Set
    End Property

    Public Property DefaultSamplingRate As Single
        Get
            Return _DefSamplingRate
        End Get
        Set(value As Single)
            ' Rates above 10 and up to 500 are accepted. Other values are ignored without a
            ' message.
            If value > 10 And value <= 500 Then
                _DefSamplingRate = value
                OnPropertyChanged("DefaultSamplingRate")
                Popcrn2.SamplingRate = _DefSamplingRate
            End If
        End Set
    End Property

    Public Property Use2xBarG3ADC As Boolean
        Get
            Return _Use2xBarG3ADC
        End Get
        Set(value As Boolean)
            _Use2xBarG3ADC = value
            OnPropertyChanged("Use2xBarG3ADC")
        End Set
    End Property

    Public Property ShieldDefault As Short
        Get
            Return _ShieldDefault
        End Get
        Set(value As Short)
            _ShieldDefault = value
            OnPropertyChanged("ShieldDefault")
        End Set
    End Property

    Public Property ShieldBiasOnInReadMode As Short
        Get
            Return _ShieldBiasOnInReadMode
        End Get
        Set(value As Short)
            _ShieldBiasOnInReadMode = value
            OnPropertyChanged("ShieldBiasOnInReadMode")
        End Set
    End Property

    Public Property ShieldBiasMode As Short
        Get
            Return _ShieldBiasMode
        End Get
        Set(value As Short)
            _ShieldBiasMode = value
            OnPropertyChanged("ShieldBiasMode")
        End Set
    End Property

    Public Property AuxBiasMode As Short
        Get
            Return _AuxBiasMode
        End Get
        Set(value As Short)
            _AuxBiasMode = value
            OnPropertyChanged("AuxBiasMode")
        End Set
    End Property

    Public Property AdjustGainForMRRes As Boolean
        Get
            Return _AdjustGainForMRRes
        End Get
        Set(value As Boolean)
            _AdjustGainForMRRes = value
            OnPropertyChanged("AdjustGainForMRRes")
        End Set
    End Property

    Public Property WriteOffAfterStress As Boolean
        Get
            Return _WriteOffAfterStress
        End Get
        Set(value As Boolean)
            _WriteOffAfterStress = value
            OnPropertyChanged("WriteOffAfterStress")
        End Set
    End Property

    Public Property FieldPolarityMethod As Short
        Get
            Return _FieldPolarityMethod
        End Get
        Set(value As Short)
            _FieldPolarityMethod = value
            OnPropertyChanged("FieldPolarityMethod")
        End Set
    End Property

    Public Property EnabPreampAutoDetect As Boolean
        Get
            Return _EnabPreampAutoDetect
        End Get
        Set(value As Boolean)
            _EnabPreampAutoDetect = value
            OnPropertyChanged("EnabPreampAutoDetect")
        End Set
    End Property

    Public Property BEMethod As BECtrl
        Get
            Return _BEMethod
        End Get
        Set(value As BECtrl)
            _BEMethod = value
            OnPropertyChanged("BEMethod")
        End Set
    End Property

    Public Property CalcABHVOffsetMode As String
        Get
            Return _CalcABHVOffsetMode
        End Get
        Set(value As String)
            _CalcABHVOffsetMode = value
            OnPropertyChanged("CalcABHVOffsetMode")
        End Set
    End Property

    Public Property ABHVOffsetMaxResChange As Single
        Get
            Return _ABHVOffsetMaxResChange
        End Get
        Set(value As Single)
            _ABHVOffsetMaxResChange = value
            OnPropertyChanged("ABHVOffsetMaxResChange")
        End Set
    End Property

    Public Property ELGDBias As Double
        Get
            Return _ELGDBias
        End Get
        Set(value As Double)
            _ELGDBias = value
            OnPropertyChanged("ELGDBias")
        End Set
    End Property

    Public Property ELGDBiasMode As Integer
        Get
            Return _ELGDBiasMode
        End Get
        Set(value As Integer)
            _ELGDBiasMode = value
            OnPropertyChanged("ELGDBiasMode")
        End Set
    End Property

    Public Property ELGDRWMode As Integer
        Get
            Return _ELGDRWMode
        End Get
        Set(value As Integer)
            _ELGDRWMode = value
            OnPropertyChanged("ELGDRWMode")
        End Set
    End Property

    Public Property ReadBiasMode As Integer
        Get
            Return _ReadBiasMode
        End Get
        Set(value As Integer)
            _ReadBiasMode = value
            OnPropertyChanged("ReadBiasMode")
        End Set
    End Property

    Public Property ACGain As Short
        Get
            Return _acgain
        End Get
        Set(value As Short)
            ' Only 1 to 4 are accepted.
            If ValidateItem(value, "ACGain", 1, 4) Then
                _acgain = value
                OnPropertyChanged("ACGain")
            End If
        End Set
    End Property

    Public Property Comments As String
        Get
            Return _Comments
        End Get
        Set(value As String)
            _Comments = value
            OnPropertyChanged("Comments")
        End Set
    End Property

    Public Property TesterID As String
        Get
            Return _TesterID
        End Get
        Set(value As String)
            _TesterID = value
            OnPropertyChanged("TesterID")
        End Set
    End Property

    Public Property LotID As String
        Get
            Return _LotID
        End Get
        Set(value As String)
            _LotID = value
            OnPropertyChanged("LotID")
        End Set
    End Property

    Public Property SpecID As String
        Get
            Return _SpecID
        End Get
        Set(value As String)
            _SpecID = value
            OnPropertyChanged("SpecID")
        End Set
    End Property

    Public Property OperatorID As String
        Get
            Return _OperatorID
        End Get
        Set(value As String)
            _OperatorID = value
            OnPropertyChanged("OperatorID")
        End Set
    End Property

    Public Property PartID As String
        Get
            Return _PartID
        End Get
        Set(value As String)
            _PartID = value
            OnPropertyChanged("PartID")
        End Set
    End Property

    Public Property CalcABHVOffsetBias1 As Single
        Get
            Return _CalcABHVOffsetBias1
        End Get
        Set(value As Single)
            _CalcABHVOffsetBias1 = value
            OnPropertyChanged("CalcABHVOffsetBias1")
        End Set
    End Property

    Public Property CalcABHVOffsetBias2 As Single
        Get
            Return _CalcABHVOffsetBias2
        End Get
        Set(value As Single)
            _CalcABHVOffsetBias2 = value
            OnPropertyChanged("CalcABHVOffsetBias2")
        End Set
    End Property

    Public Property CalcABHVOffsetRes1 As Single
        Get
            Return _CalcABHVOffsetRes1
        End Get
        Set(value As Single)
            _CalcABHVOffsetRes1 = value
            OnPropertyChanged("CalcABHVOffsetRes1")
        End Set
    End Property

    Public Property CalcABHVOffsetRes2 As Single
        Get
            Return _CalcABHVOffsetRes2
        End Get
        Set(value As Single)
            _CalcABHVOffsetRes2 = value
            OnPropertyChanged("CalcABHVOffsetRes2")
        End Set
    End Property

    Public Property BiasMode As Short
        Get
            Return _BiasMode
        End Get
        Set(value As Short)
            _BiasMode = value
            OnPropertyChanged("BiasMode")
        End Set
    End Property

    ''' <summary>
    ''' Defines the channel to be used for the magnetic field coil.
    ''' </summary>
    ''' <value>Field Channel</value>
    ''' <returns>Field Channel</returns>
    ''' <remarks>changed to test-specific</remarks>
    <Obsolete> Public Property FieldChannel As Short
        Get
            FieldChannel = CurHdw.FieldChannel
        End Get
        Set(value As Short)
            ' Accepted channels are 0 and 1. The change notification is raised even when the value
            ' is rejected.
            If ValidateItem(value, "System: Field Channel", 0, 1) Then
                Dim oldValue = CurHdw.FieldChannel
                CurHdw.FieldChannel = value
                RaiseEvent FieldChannelChanged(value)
            End If
            OnPropertyChanged("FieldChannel")
        End Set
    End Property

    ''' <summary>
    ''' Defines whether the software should reverse the polarity of even fields.
    ''' </summary>
    ''' <returns>true or false</returns>
    ''' <remarks>can only be true if Dualchanmode on and evenOdd fields differ</remarks>
    Public ReadOnly Property SoftwareFieldReverse As Boolean
        Get
            ' The result is True only in dual-channel mode when the even and odd field polarities
            ' differ.
            SoftwareFieldReverse = False
            If CurHdw.DualChanMode Then
                If FieldPolarityEven = FieldPolarityOdd Then Exit Property
                SoftwareFieldReverse = True
            Else
                SoftwareFieldReverse = False
            End If
        End Get
    End Property
    ''' <summary>
    ''' Enables or disables the read bias when writing.
    ''' </summary>
    ''' <returns>true or false</returns>
    ''' <remarks>obsolete but used by API, represents value in current test</remarks>
    Public Property BiasOnInWriteMode As Boolean
        Get
            BiasOnInWriteMode = SysVolatileCurrent.BiasOnInWriteMode
        End Get
        Set(value As Boolean)
            SysVolatileCurrent.BiasOnInWriteMode = value
            OnPropertyChanged("BiasOnInWriteMode")
        End Set
    End Property
    <Obsolete> Public Property MRClampDuringWrite As Boolean
        Get
            MRClampDuringWrite = _MRClampDuringWrite
        End Get
        Set(value As Boolean)
            _MRClampDuringWrite = value
            OnPropertyChanged("MRClampDuringWrite")
        End Set
    End Property

    Public Property EnabCalcABHVOffset As Boolean
        Get
            EnabCalcABHVOffset = _EnabCalcABHVOffset
        End Get
        Set(value As Boolean)
            _EnabCalcABHVOffset = value
            OnPropertyChanged("EnabCalcABHVOffset")
        End Set
    End Property

    Public Property CalcABHVOffsetMinBias As Single
        Get
            Return _CalcABHVOffsetMinBias
        End Get
        Set(value As Single)
            ' Values below the preamp minimum are raised without a message. Values above the
            ' maximum show a message and are clamped.
            If value < HSABuffBrd.PreampIC.ReadBiasMin Then value = HSABuffBrd.PreampIC.ReadBiasMin
            If value > HSABuffBrd.PreampIC.ReadBiasMax Then
                gUserMsgBox("Out of range for this functionality. Setting to maximum preamp bias.",
                    vbSystemModal, "Quasi 97", 0)
                value = HSABuffBrd.PreampIC.ReadBiasMax
            End If
            _CalcABHVOffsetMinBias = value
            OnPropertyChanged("CalcABHVOffsetMinBias")
        End Set
    End Property
    ''' <summary>
    ''' Returns the current value of the system changed flag.
    ''' </summary>
    ''' <value>Set this property to True to indicate the system has changed.</value>
    ''' <returns>The current value of the System changed flag.</returns>
    ''' <remarks>Set it to False when the system is loaded.</remarks>
    Public Property SystemChanged As Boolean
        Set(value As Boolean)
            _SystemChanged = value
            OnPropertyChanged("SystemChanged")
            ' Every assignment updates the date, even when the flag value does not change.
            SystemChangedDate = Now
        End Set
        Get
            SystemChanged = _SystemChanged
            Exit Property
        End Get
    End Property

    ''' <summary>
    ''' Returns or sets the polarity for the write stop line.
    ''' </summary>
    ''' <value>The polarity for the write stop line.</value>
    ''' <returns>The polarity for the write stop line.</returns>
    Public Property DefaultWriteStop() As Short
        Get
            DefaultWriteStop = _DefaultWriteStop
        End Get
        Set(value As Short)
            If ValidateItemExcep(value, 0, 1, "System: Write Stop Polarity") Then
                ' The synthesizer is updated before the stored value. Only 0 and 1 are accepted.
                Synth.WriteStopPolarity = value
                _DefaultWriteStop = value
                OnPropertyChanged("DefaultWriteStop")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets the frequency for the Write Frequency Generator. This frequency is used during Writes.
    ''' </summary>
    ''' <value>The frequency for the Write Frequency Generator in Hz</value>
    ''' <returns>The frequency for the Write Frequency Generator in Hz</returns>
    ''' <remarks>Settable from user interface and via StoreParams</remarks>
    Public Property DefaultWriteFrequency() As Single
        Get
            DefaultWriteFrequency = _DefaultWriteFrequency
        End Get
        Set(value As Single)
            If ValidateItemExcep(value, Synth.MinFreq, Synth.MaxFreq, "System: Write Frequency") Then
                Synth.Frequency = value
                ' The stored frequency is read back from the synthesizer, so it can differ from
                ' the requested value.
                _DefaultWriteFrequency = Synth.Frequency
                OnPropertyChanged("DefaultWriteFrequency")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets the type of Head in use: currently only TMR.
    ''' </summary>
    <Obsolete("now always 2 TMR")>
    Public Property HeadType As Short
        Get
            HeadType = 2
            Exit Property
        End Get
        Set(value As Short)
            OnPropertyChanged("HeadType")
        End Set
    End Property

    <Obsolete("Parameter no longer used")>
    Public Property WireResistance As Single
        Get
            Return 0.0
        End Get
        Set(value As Single)
            OnPropertyChanged("WireResistance")

        End Set
    End Property

    <Obsolete("Parameter no longer used")>
    Public Property LeadResistance As Single
        Get
            Return 0
        End Get
        Set(value As Single)
            OnPropertyChanged("LeadResistance")

        End Set
    End Property

    Public Property ResGain As Short
        Get
            Return SysVolatileCurrent.ResGain
        End Get
        Set(value As Short)
            SysVolatileCurrent.ResGain = value
            OnPropertyChanged("ResGain")
        End Set
    End Property

    Public Property AmpGain As Short
        Get
            Return SysVolatileCurrent.AmpGain
        End Get
        Set(value As Short)
            SysVolatileCurrent.AmpGain = value
            OnPropertyChanged("AmpGain")
        End Set
    End Property

    Public Property ClampVoltage As Single
        Get
            Return _ClampVoltage
        End Get
        Set(value As Single)
            _ClampVoltage = value
            OnPropertyChanged("ClampVoltage")
        End Set
    End Property

    Public Property StartupPreheatTime As Single
        Get
            Return _StartupPreheatTime
        End Get
        Set(value As Single)
            ' Accepted range is 0 to 1000.
            If ValidateItemExcep(value, 0, 1000, "System: Startup Preheat Time") Then
                _StartupPreheatTime = value
                OnPropertyChanged("StartupPreheatTime")
            End If
        End Set
    End Property

    Public Property PreHeatTime() As Single
        Get
            PreHeatTime = _PreHeatTime
        End Get
        Set(value As Single)
            If ValidateItemExcep(value, 0, 1000, "System: Preheat Time") Then
                _PreHeatTime = value
                OnPropertyChanged("PreHeatTime")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defines the polarity of even fields during field heating and writing.
    ''' </summary>
    ''' <value>LineDrive value.</value>
    ''' <returns>LineDrive value.</returns>
    ''' <remarks>If tester configuration is 1x MR, the FieldSwitch value is ignored.
    ''' Read value from database into variable, on input range check value
    ''' then return variable and set OutputFieldSwitch property of the instrument.</remarks>
    Public Property FieldPolarityEven() As Short
        Get
            FieldPolarityEven = _FieldPolarityEven
        End Get
        Set(value As Short)
            If ValidateItem(value, "System: Field Polarity Even", 0, 1) Then
                _FieldPolarityEven = value
                ' SoftwareFieldReverse depends on this polarity, so it is announced too. The
                ' polarity for the current head is then applied to the hardware.
                OnPropertyChanged("SoftwareFieldReverse")
                OnPropertyChanged("FieldPolarityEven")
                CurHdw.FieldPolarity = TConfig.GetFieldPolarity(Quasi.CurrentHead)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defines the polarity of odd fields during field heating and writing.
    ''' </summary>
    ''' <value>LineDrive value.</value>
    ''' <returns>LineDrive value.</returns>
    ''' <remarks>If tester configuration is 1x MR, the FieldSwitch value is ignored.
    ''' Read value from database into variable, on input range check value 
    ''' then return variable and set OutputFieldSwitch property of the instrument.</remarks>
    Public Property FieldPolarityOdd() As Short
        Get
            FieldPolarityOdd = _FieldPolarityOdd
        End Get
        Set(value As Short)
            If ValidateItem(value, "System: Field Polarity Odd", 0, 1) Then
                _FieldPolarityOdd = value
                OnPropertyChanged("SoftwareFieldReverse")
                OnPropertyChanged("FieldPolarityOdd")
                CurHdw.FieldPolarity = TConfig.GetFieldPolarity(Quasi.CurrentHead)
            End If
        End Set
    End Property

    Public Property DefaultField As Single
        Get
            Return _DefaultField
        End Get
        Set(value As Single)
            ' The allowed range is symmetric around zero. With a maximum field of 700, the default
            ' may be anywhere from -700 to 700. An accepted value is applied to field channel 0 at
            ' once.
            If ValidateItemExcep(value, -Math.Abs(MaximumField), Math.Abs(MaximumField), "System: Default Field") Then
                Dim oldValue = _DefaultField
                _DefaultField = value
                OnPropertyChanged("DefaultField")
                CurHdw.SetField(0, _DefaultField)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defines the setting of the Maximum Field.
    ''' </summary>
    ''' <value>The Maximum allowable Field.</value>
    ''' <returns>The Maximum allowable field.</returns>
    ''' <remarks>Read value from database into variable, on input range check value
    ''' then return variable and set OutputFieldSwitch property of the instrument
    ''' If variable, ADC, analog bus and FS resistor are set correctly, max current is 
    ''' normally maximum of 9nA corressponding to 100e
    ''' max current is set by soft link. If changed by soft link, ignore new value and
    ''' and return out of range toask user to modify deviceparams2k.mds.</remarks>
    Public Property MaximumField As Single
        Get
            Return _MaximumField
        End Get
        Set(value As Single)
            If ValidateItemExcep(value, 10, CurHdw.MaxField, "System: Maximum Field") Then
                ' Assigning the current maximum sets SystemChanged to False, and a different value
                ' sets it to True.
                SystemChanged = _MaximumField <> value
                _MaximumField = value
                OnPropertyChanged("MaximumField")
            End If
            ' This check runs even when the new maximum was rejected. The clamp writes the backing
            ' field directly, so neither a DefaultField notification nor a hardware SetField
            ' follows.
            If Math.Abs(_DefaultField) > Math.Abs(_MaximumField) Then
                _DefaultField = Math.Sign(_DefaultField) * Math.Abs(_MaximumField)
            End If
        End Set
    End Property

    Public Property MaximumBiasCurrent As Single
        Get
            Return _MaximumBiasCurrent
        End Get
        Set(value As Single)
            _MaximumBiasCurrent = value
            OnPropertyChanged("MaximumBiasCurrent")
        End Set
    End Property
    Public Property DefaultWriteCurrent As Single
        Get
            Return SysVolatileCurrent.DefaultWriteCurrent
        End Get
        Set(value As Single)
            SysVolatileCurrent.DefaultWriteCurrent = value
            OnPropertyChanged("DefaultWriteCurrent")
        End Set
    End Property
    Public Property DefaultReadBiasCh1 As Single
        Get
            Return SysVolatileCurrent.DefaultReadBiasCh1
        End Get
        Set(value As Single)
            SysVolatileCurrent.DefaultReadBiasCh1 = value
            OnPropertyChanged("DefaultReadBiasCh1")
        End Set
    End Property
    Public Property DefaultReadBiasCh2 As Single
        Get
            Return SysVolatileCurrent.DefaultReadBiasCh2
        End Get
        Set(value As Single)
            SysVolatileCurrent.DefaultReadBiasCh2 = value
            OnPropertyChanged("DefaultReadBiasCh2")
        End Set
    End Property
    ''' <summary>
    ''' Returns or sets the current source (uA) for VI biased testing for tmr chips.
    ''' </summary>
    ''' <value>The current value (uA)</value>
    ''' <returns>The current value</returns>
    ''' <remarks>Value read from database into variable and maintained there.
    ''' On input range check value</remarks>
    ''' Only used by PARAMS.Write, range checking and Curve/Scan/Loop Test
    Public Property VIBias As Single
        Get
            VIBias = _VIBiasTMR
        End Get
        Set(value As Single)
            ' Only the low four bits select the check. Configuration 1 checks against the DC
            ' channel source range and falls back to its minimum. Configurations 8 and 9 check
            ' against plus or minus MaximumBiasCurrent and fall back to 0.1. Any other
            ' configuration stores the value unchecked.
            Select Case _TConfig And 15
                Case 1
                    If Not ValidateItemExcep(CDbl(value), ChanMan.DCChannel.SRC.Min, ChanMan.DCChannel.SRC.Max,
                            "System: VBiasRes IBias") Then value = ChanMan.DCChannel.SRC.Min
                Case 8, 9
                    If Not ValidateItemExcep(value, "System: VBiasRes IBias",
                            {-MaximumBiasCurrent, MaximumBiasCurrent}) Then value = 0.1
            End Select
            _VIBiasTMR = value
            OnPropertyChanged("VIBias")
        End Set
    End Property

    Public Property TesterConfigExt() As Short
        Get
            TesterConfigExt = _TConfig
        End Get
        Set(value As Short)
            _TConfig = value
            OnPropertyChanged("TesterConfig")
            OnPropertyChanged("TesterConfigExt")
            ' The full value, including extension bits, is stored first. Only the low four bits
            ' then go through the TesterConfig setter. For example, 25 configures tester
            ' configuration 9.
            TesterConfig = value And 15
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets the requested tester configuration for the Quasi 2000.
    ''' </summary>
    ''' <value>Tester configuration to be used for the tests.</value>
    ''' <returns>Tester configuration to be used for the tests.</returns>
    ''' <remarks>For valid values check the Docs file on Quasi 2000 DeviceParams file.
    ''' Read value from database into variable and maintained there.
    ''' On input range check value, call methods to reconfigure hardware for new
    ''' configuration if necessary, set flag to show that System module is changed,
    ''' then set variable.
    ''' LowHeads and HighHeads should be integrated into existing upper and lower limit
    ''' per OptionalParam.DefaultHead.</remarks>
    Public Property TesterConfig() As Short
        Get
            TesterConfig = _TConfig And 15
        End Get
        Set(value As Short)
            ' Valid configurations are 1 through 10.
            If value <= 0 Or value > 10 Then
                gUserMsgBox("System: Tester Config is out of range ", vbInformation, "Quasi 97", 0)
            Else
                If CurHdw.TesterConfig <> value And Quasi.Start = True Then Quasi.Start = False
                ' The tester configuration is deselected with False before the hardware
                ' configuration changes and selected again with True afterwards. Keep these two
                ' calls around the hardware writes.
                TConfig.SystemSetTesterConfig(_TConfig, False)
                CurHdw.CurrentSenseMode = False
                ' This keeps the extension bits (16 and up) of the current _TConfig and replaces
                ' only the low four bits. For example, _TConfig 24 with value 9 gives 16 Or 9 =
                ' 25.
                CurHdw.TesterConfigExt = value Or (_TConfig And Not 15)
                CurHdw.TesterConfig = CurHdw.TesterConfig
                TConfig.SystemSetTesterConfig(_TConfig, True)
                ' Running this check after reconfiguration means it sees the head limits of the
                ' new configuration.
                If Quasi.CurrentHead > _NumberofHeads Then
                    gUserMsgBox("Current Head out of range: 0 <= " & CStr(Quasi.CurrentHead) _
                        & " >= " & CStr(_NumberofHeads) & ". Setting to Min.",
                        vbSystemModal, My.Application.Info.Title, 0)
                    Quasi.CurrentHead = 0
                End If
            End If
            ' The steps from here to the end of the setter run even when the value was rejected as
            ' out of range, so the dependent lists are redimensioned and TesterConfigChanged is
            ' raised either way.
            If Synth IsNot Nothing Then Synth.NotifyTesterConfigChanged()
            OptParams.RedimHdSelectList()
            DesigParams.RedimDesignators()
            RaiseEvent TesterConfigChanged()
            OnPropertyChanged("TesterConfig")
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets the preamplifier chip selected.
    ''' </summary>
    ''' <value>The preamplifier chip chipname to be used for the tests.</value>
    ''' <returns>The preamplifier chipname to be used for the tests.</returns>
    ''' <remarks>the preampchip is a string: it is opened from the 
    ''' preampchips database as the bias dll for MR amplifier chips.
    ''' MR and hel variables are read from database into module level variables
    ''' objects, i.e. MR and field are read into Quasi objects defined as
    ''' Module level variables in 1 step. ResistorGain and AmplifierGain are
    ''' hardcoded in respective object procedures. ScaleFactor is a combination
    ''' of ADC and Variable Gain.
    ''' </remarks>
    Public Property PreampChip() As String
        Get
            PreampChip = _PreampChip
        End Get
        Set(value As String)
            Dim saveName As String = ""

            Try
                ' Running is stopped only when a different chip is requested. Parameters are
                ' stored before _PreampChip changes, so they are still saved under the previous
                ' chip.
                If _PreampChip <> value And Quasi.Start = True Then Quasi.Start = False
                If TConfig.Feat.PreampSelectable Then TConfig.SelectThisTesterConfig(False)
                If TConfig.Feat.PreampSelectable Then HSAUtils.StoreParameters()
                saveName = _PreampChip
                _PreampChip = value

                Dim rs As OleDbDataReader
                Try
                    DBPreamps.Open()
                    Dim cmd As OleDbCommand = New OleDbCommand("SELECT * FROM PreampChips" _
                        & " WHERE PreampID=?", DBPreamps)
                    ' A Nothing name is sent as an empty string, so the query finds no row and the
                    ' not-found branch runs.
                    cmd.Parameters.AddWithValue("@PreampID", If(value, ""))
                    rs = cmd.ExecuteReader
                    If rs.Read Then
                        TConfig.PreampIC.RestoreParameters(value, rs)
                        PreampInitSub(value)
                        If TConfig.Feat.PreampSelectable Then
                            If (_TConfig And 16) Then
                                ' When bit 16 of the tester configuration is set, the head count
                                ' is taken from the GMux6x board instead of the database row. It
                                ' is six times ChannelsPerBoard, so 16 channels per board gives 96
                                ' heads.
                                NumberOfHeads = GMux6x.ChannelsPerBoard * 6 '16 on one, not so on another
                            Else ' 'not a Gallant Mux tester config
                                ' The head count is lowered to the preamp's NumberOfHeads column
                                ' only when it is higher. Assigning the current value only runs
                                ' the range check again, because the setter does nothing more when
                                ' the count is unchanged.
                                If NumberOfHeads > rs("NumberOfHeads") Then
                                    NumberOfHeads = CShort(rs.Item("NumberOfHeads"))
                                Else
                                    NumberOfHeads = NumberOfHeads
                                End If
                            End If
                            ' A maximum bias outside the new preamp's read bias range is replaced
                            ' by the preamp's maximum read bias.
                            If Not ValidateItem(MaximumBiasCurrent, "System:  MaximumBiasCurrent",
                                    {HSABuffBrd.PreampIC.ReadBiasMin, HSABuffBrd.PreampIC.ReadBiasMax}) Then
                                MaximumBiasCurrent = HSABuffBrd.PreampIC.ReadBiasMax
                            End If
                            ' The result of these checks is not used here.
                            ValidateItem(SysVolatileCurrent.DefaultReadBiasCh1, "System:  Read Bias",
                                {HSABuffBrd.PreampIC.ReadBiasMin, HSABuffBrd.PreampIC.ReadBiasMax, 20, 1000})
                            ValidateItem(VIBias, "System:  VIBias",
                            {HSABuffBrd.PreampIC.ReadBiasMin, HSABuffBrd.PreampIC.ReadBiasMax})
                            'will need MaxBiasMode from database later later 
                            ValidateItem(_CalcABHVOffsetMinBias, "System:  CalcABHVOffset",
                                {HSABuffBrd.PreampIC.ReadBiasMin, HSABuffBrd.PreampIC.ReadBiasMax})
                            ' Channel 2 read bias always follows channel 1 after a preamp change.
                            SysVolatileCurrent.DefaultReadBiasCh2 =
                                SysVolatileCurrent.DefaultReadBiasCh1 ' for now set CH2 to CH1 setting
                        End If
                        ValidateItem(_DefaultWriteCurrent, "System:  Write Current",
                           {ChanMan.WRSrc.Min, ChanMan.WRSrc.Max})
                        ValidateItem(Quasi.CurrentHead, "System:  CurrentHead",
                                        {0, _NumberofHeads})
                        ValidateBESettings()
                    Else 'Preamp chip not found in database
                        ' When the chip is missing from the database, the new name is still kept
                        ' and PreampInitSub still runs. No range checks against the preamp take
                        ' place.
                        gUserMsgBox("Could not find " & value _
                            & " preamp chip in the Preamps2K.mds database.", vbInformation, "Quasi 97", 0)
                        PreampInitSub(value)
                    End If
                Catch ex As Exception
                    ExceptionHandler("PreampChip ", ex, ErrModID)
                Finally
                    ' The preamp database is always closed here, including after a failed query.
                    ' SetDBase must have created DBPreamps before this setter is used.
                    DBPreamps.Close()
                End Try
                If HardwarePresent Then
                    If saveName <> _PreampChip And UnivInterf.UNIVEE.EEGetReadField(clsUnivInterf.EEUNIVFLDS.BRDID) <> "UNIV" Then
                    End If
                End If
                RaiseEvent PreampChipChanged(value)
                ' The name is set again after the event, so _PreampChip equals the requested value
                ' whatever ran during PreampChipChanged.
                _PreampChip = value
                If TConfig.Feat.PreampSelectable Then TConfig.PreampIC.InitExtraModules(True)
                ' Assigning the stored bias applies it to the newly selected preamp. The setter
                ' returns without any change when that preamp's ACTestBiasMode is bmSystem.
                ACTestBias = _ACTestBias ' call set bias with current value
            Catch ex As Exception
                ExceptionHandler("PreampChip2 ", ex, ErrModID)
            End Try
        End Set
    End Property

    Public Property NumberOfHeads() As Short
        Get
            NumberOfHeads = _NumberofHeads
        End Get
        Set(value As Short)
            Dim changeFlag As Boolean
            Try
                Dim oldValue As Short = _NumberofHeads
                ' changeFlag becomes True only when the value passes the range check and differs
                ' from the current count. An equal or rejected value changes nothing and raises
                ' nothing.
                If ValidateItemExcep(value, 1, TConfig.MaxHeads, "System: NumberOfHeads") Then _
                    changeFlag = value <> _NumberofHeads
                If changeFlag Then
                    If TConfig.Feat.PreampSelectable And TConfig.PreampIC IsNot Nothing Then
                        ' On a tester configuration with bit 16 set, the preamp is given
                        ' ChannelsPerBoard heads rather than the total system head count.
                        If (_TConfig And 16) Then '// Galllant Mux6x module
                            TConfig.PreampIC.NumberOfHeads = GMux6x.ChannelsPerBoard
                        Else ' 'not a Gallant Mux tester config
                            TConfig.PreampIC.NumberOfHeads = value
                        End If
                    End If
                    _NumberofHeads = value
                    OnPropertyChanged("NumberOfHeads")
                    OptParams.RedimHdSelectList()
                    DesigParams.RedimDesignators()
                    RaiseEvent NumberOfHeadsChanged(value)
                    ' Head indexes are counted from zero. When the current head is now beyond the
                    ' last head, this searches down from the new last head for the highest head
                    ' marked in hdSelect(hd, 1). If none is marked, CurrentHead is left unchanged.
                    ' For example, going from 8 heads to 4 with CurrentHead 6 checks heads 3, 2, 1
                    ' and then 0.
                    If Quasi.CurrentHead > value - 1 Then
                        For hd As Short = CShort(value - 1) To 0 Step -1
                            If OptParams.hdSelect(hd, Options.HDSelEnum.hdenablenew) Then
                                Quasi.CurrentHead = hd
                                Exit For
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
                ExceptionHandler("System:NumberOfHeads", ex, ErrModID)
            End Try
        End Set
    End Property

    Public Property HGAPreampGainFormula As String
        Get
            Return _HGAPreampGainFormula
        End Get
        Set(value As String)
            ' The formula is trimmed, and an empty or blank one is ignored. It is test-run against
            ' the current MR resistance and bias. On failure an exception is thrown and the
            ' previous formula is kept.
            value = Trim(value)
            If value = Nothing Then Exit Property
            Try
                Dim oldvalue = _HGAPreampGainFormula
                CurHdw.ExePreampGainFormula2(value, CurHdw.ReadImgResMR(CurHdw.MRChannel), CurHdw.GetBias(CurHdw.MRChannel))
                _HGAPreampGainFormula = value
                OnPropertyChanged("HGAPreampGainFormula")
            Catch ex As Exception
                Throw New ArgumentOutOfRangeException("HGAPreampGainFormula", ex.Message & " for " & value,
                    "Check for errors in the formula")
            End Try
        End Set
    End Property

    Public Property ACTestBias As Double
        Get
            ACTestBias = _ACTestBias
        End Get
        Set(value As Double)
            ' When the current preamp is in System mode (its AC test bias follows the read bias),
            ' the value is neither stored nor announced.
            If HSABuffBrd._curPreamp.ACTestBiasMode = clsPreampHSA.ACBIASMODE.bmSystem Then Exit Property
            HSABuffBrd._curPreamp.ACTestBias = value
            ' The stored value is the one read back from the preamp, which can differ from the
            ' value requested.
            _ACTestBias = HSABuffBrd._curPreamp.ACTestBias
            OnPropertyChanged("ACTestBias")
        End Set
    End Property
    ''' <summary>
    ''' Returns or sets auxiliary bias 1 enable for proper software operation.
    ''' </summary>
    ''' <value>True or False</value>
    ''' <returns>True or False</returns>
    ''' <remarks>Read value from database into variable and maintained there.
    ''' On input range check value</remarks>
    ''' Not used by R/W any more, but used in Range Checking and Curve/Scan/Loop Test
    Public Property AuxBiasOnInReadMode() As Boolean
        Get
            Return _AuxBiasOnInReadMode
        End Get
        Set(value As Boolean)
            _AuxBiasOnInReadMode = value
            OnPropertyChanged("AuxBiasOnInReadMode")
        End Set
    End Property
    ''' <summary>
    ''' Returns or sets auxiliary bias 1 enable for proper software operation.
    ''' </summary>
    ''' <value>True or False</value>
    ''' <returns>True or False</returns>
    ''' <remarks>Read value from database into variable and maintained there.
    ''' On input range check value</remarks>
    ''' Used by Instrum.Write and Curve/Scan/Loop Test via Instrum.ReadParameters
    Public Property AuxBiasEnable() As Boolean
        Get
            Return _AuxBiasEnable
        End Get
        Set(value As Boolean)
            _AuxBiasEnable = value
            OnPropertyChanged("AuxBiasEnable")
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets auxiliary bias.
    ''' </summary>
    ''' <value>The value channel auxiliary bias.</value>
    ''' <returns>The value channel auxiliary bias.</returns>
    ''' <remarks>Read value from database into variable and maintained there.
    ''' On input range check value. Call Instrument object to set channel auxiliary bias.</remarks>
    ''' Used by PARAMS.Write, range checking and Curve/Scan/Loop Test
    Property AuxBiasCurrent(Optional chan As Short = 0) As Single
        Get
            ' Valid channels are 0 and 1. Neither this property nor ShieldVolt raises a change
            ' notification.
            Return _auxbias(chan)
        End Get
        Set(ByVal Value As Single)
            _auxbias(chan) = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns or sets shield voltage.
    ''' </summary>
    ''' <value>The value  shield voltage.</value>
    ''' <returns>The value channel shield voltage.</returns>
    ''' <remarks>Read value from database into variable and maintained there.
    ''' On input range check value. Call Instrument object to set shield voltage.</remarks>
    ''' Used by Instrum.Write and Range Checking and Curve/Scan/Loop Test
    Property ShieldVolt(Optional chan As Short = 0) As Single
        Get
            Return _ShieldVolt(chan)
        End Get
        Set(ByVal Value As Single)
            _ShieldVolt(chan) = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns or sets shield voltage enable for proper software operation.
    ''' </summary>
    ''' <value>True or False</value>
    ''' <returns>True or False</returns>
    ''' <remarks>Read value from database into variable and maintained there.
    ''' On input range check value</remarks>
    ''' Used by Instrum.Write and Range Checking and Curve/Scan/Loop Test
    Public Property ShieldVoltEnable() As Boolean
        Get
            Return _ShieldVoltEnable
        End Get
        Set(value As Boolean)
            _ShieldVoltEnable = value
            OnPropertyChanged("ShieldVoltEnable")
        End Set
    End Property
    Public Property DefWADCLFCutoff() As Short
        Get
            DefWADCLFCutoff = _DefWADCLFCutoff
        End Get
        Set(value As Short)
            _DefWADCLFCutoff = value
            OnPropertyChanged("DefWADCLFCutoff")
            Popcrn2.LFCutoff = _DefWADCLFCutoff
        End Set
    End Property
    Public Property FloatUnselectedChannels As Boolean
        Get
            Return _FloatUnselectedChannels
        End Get
        Set(value As Boolean)
            Dim oldvalue = _FloatUnselectedChannels
            _FloatUnselectedChannels = value
            OnPropertyChanged("FloatUnselectedChannels")
        End Set
    End Property
    Public Property ReaderMap() As Integer
        Get
            Return _ReaderMap
        End Get
        Set(value As Integer)
            _ReaderMap = value
            OnPropertyChanged("ReaderMap")
        End Set
    End Property

    Public Sub RestoreParameters() ' Process Chim - Restore System Parameters
        Dim strLastPreamp As String = ""
        ' SetDBase must have been called with a path first. Otherwise nothing is restored and no
        ' events are raised.
        If dbPTR Is Nothing Then Exit Sub
        Try
            strLastPreamp = _PreampChip
            RaiseEvent RestoreParametersInitiate()
#Region "Restore Params as .mds"
            '*********************** Open Access File and Get Test Parameters ****************************

            Dim adpMain As New OleDbDataAdapter("SELECT * FROM System",
                                                dbPTR)
            Dim cmdMain As OleDbCommandBuilder = New OleDbCommandBuilder(adpMain)
            cmdMain.QuotePrefix = "["
            cmdMain.QuoteSuffix = "]"

            '*********************** Update From Access File Test Parameters *********************
            dbPTR.Open()        'open db to test for fields
            adpMain.InsertCommand = cmdMain.GetInsertCommand()
            ' The rows are cleared before filling so that Rows(0) is always the row read from the
            ' database on this call.
            rsParameters.Clear()
            adpMain.Fill(rsParameters)
            ' Every read below uses Rows(0) only. An empty table therefore gets one inserted row
            ' and is filled again before the read.
            If rsParameters.Rows.Count = 0 Then
                Call New OleDbCommand("INSERT INTO [System] (MRChan) VALUES (0)", dbPTR) _
                    .ExecuteNonQuery()   'set MRChan to 0, finally the only field that doesn't allow dba
                adpMain.Fill(rsParameters)
            End If
            dbPTR.Close()       'close db after testing for field
            Dim rowSys As DataRow = rsParameters.Rows(0) 'use the 1 row in the record
            ' A missing or non-numeric TesterConfig throws here. The outer handler then reports
            ' it, and the remaining fields keep their previous values.
            Dim sTConfig As Short = Short.Parse(rowSys("TesterConfig").ToString)
            If sTConfig = 3 Then
                gUserMsgBox("2xHGA Gen1 tester configuration is obsolete." _
                    & " The System.TesterConfig has been automatically" _
                    & " changed to 2xHGA Gen3.", vbOKOnly, "Quasi 97", 0)
                sTConfig = 8        'convert 2xHGA Gen1 tester config to 2xHGA Gen3 = G2 Pos & Neg
            End If
            If sTConfig = 4 Then
                gUserMsgBox("2xBar G2 tester configuration is obsolete." _
                    & " The System.TesterConfig has been automatically" _
                    & " changed to 2xBar Gen3.", vbOKOnly, "Quasi 97", 0)
                sTConfig = 8        'convert 2xBar G2 tester config to 2xBar Gen3 = G2 Pos & Neg
            End If
            ' The low four bits hold the tester configuration and the bits from 16 up hold the
            ' TConfigExt column. For example, TConfigExt 1 and TesterConfig 8 give 16 + 8 = 24.
            ' StoreParameters splits the value back into TesterConfig (_TConfig And 15) and
            ' TConfigExt (_TConfig \ 16).
            _TConfig = (16 * rowSys("TConfigExt")) Or sTConfig
            CurHdw.TesterConfig = sTConfig        'find config for this chip
            _PreampChip = rowSys("PreampChip")
            _VIBiasTMR = rowSys("VIBiasTMR")
            MaximumBiasCurrent = rowSys("MaxBias")
            BiasMode = rowSys("BiasMode")
            _FieldPolarityEven = rowSys("FieldPolarityEven")
            _FieldPolarityOdd = rowSys("FieldPolarityOdd")
            _DefaultField = rowSys("Field")
            ' A failure on one identity field skips the identity fields after it, but the rest of
            ' the restore continues.
            Try
                PartID = rowSys("PartID")
                OperatorID = rowSys("OperatorID")
                TesterID = rowSys("TesterID")
                SpecID = rowSys("SpecID")
                LotID = rowSys("LotID")
                Comments = rowSys("Comments")
            Catch ex As Exception
                ExceptionHandler("RestoreParams", ex, ErrModID)
            End Try
            ' Backing fields are loaded without checks here. The matching properties are assigned
            ' again below so that range checks and hardware updates run once all related values
            ' are present.
            _MaximumField = rowSys("MaxField")
            _PreHeatTime = rowSys("PreHeatTime")
            _HeadType = rowSys("HdType")
            _KBetaConstant = rowSys("KBeta")
            _NumberofHeads = rowSys("NumberOfHeads")
            _HGAPreampGainFormula = rowSys("HGAPreampGainFormula")
            _DefaultWriteFrequency = rowSys("WriteFrequency")
            _DefaultWriteStop = rowSys("WriteStop")
            ClampVoltage = rowSys("ClampVoltage")
            _StartupPreheatTime = rowSys("StartupPreheatTime")
            CalcABHVOffsetRes1 = rowSys("ABHVOffsetRes1")
            CalcABHVOffsetRes2 = rowSys("ABHVOffsetRes2")
            EnabCalcABHVOffset = rowSys("EnabCalcABHVOffset")
            ABHVOffsetMaxResChange = rowSys("ABHVOffsetMaxResChange")
            _CalcABHVOffsetMinBias = rowSys("ABHVOffsetMinBias")
            CalcABHVOffsetMode = rowSys("ABHVOffsetCalcMode")
            BEMethod = rowSys("BEControl")
            _ACTestBias = rowSys("ACTestBias")
            EnabPreampAutoDetect = rowSys("EnabPreampAutoDetect")
            AdjustGainForMRRes = rowSys("AdjustGainForMRRes")
            AdjustGainforMRResOption = rowSys("AdjustACGainOption")
            AdjustGainCorrfactor = rowSys("AdjustACgaincorrfactor")
            ' ACGain accepts only 1 to 4. A stored value outside that range leaves the previous
            ' gain in place.
            ACGain = rowSys("ACGain")
            _auxbias(0) = rowSys("AuxBiasCH0")
            _auxbias(1) = rowSys("AuxBiasCH1")
            AuxBiasEnable = rowSys("AuxBiasEnable")
            AuxBiasOnInReadMode = rowSys("AuxBiasOnInReadMode")
            _AuxBiasMode = rowSys("Auxbiasmode")
            _AuxClampV(0) =
                rowSys("AuxClamp")
            _AuxClampV(1) =
                rowSys("ELGClamp")
            ShieldVoltEnable = CBool(rowSys("ShieldVoltageEnable"))
            _ShieldBiasMode = rowSys("ShieldBiasMode")
            ' The ShieldOnInReadMode column is read into _ShieldBiasOnDynamic. It reaches
            ' ShieldBiasOnInReadMode only further down.
            _ShieldBiasOnDynamic = rowSys("ShieldOnInReadMode")
            ShieldVolt(0) = rowSys("ShieldVoltCH0")
            ShieldVolt(1) = rowSys("ShieldVoltCH1")
            _ShieldDefault = CShort(myCDbl(rowSys("ShieldOutput")))
            WriteOffAfterStress = rowSys("WriteOffAfterStress")
            _DefSamplingRate = rowSys("PopcornSamplingRate")
            DefWADCLFCutoff = CShort(rowSys("DefWADCCutoff"))
            ' Putting the previous chip name back means the PreampChip setter further down
            ' compares the stored row's chip against the chip that was actually loaded before this
            ' restore, not against the value just read.
            _PreampChip = strLastPreamp       ' don't load preamp until end
            _FloatUnselectedChannels = rowSys("FloatUnselectedChannels")
            _Use2xBarG3ADC = rowSys("Use2xBarG3ADC")
            ELGDBias = CDbl(rowSys("ELGDBiasCH0"))
            ELGDBiasMode = rowSys("ELGDBiasMode")
            ELGDRWMode = rowSys("ELGDRWMode")
            ReadBiasMode = rowSys("ReadBiasRange")

#End Region
            '*************************** Set Current Test Parameters  *******************************
            ReaderMap = rowSys("ReaderMap")
            SysVolatileNull.RestoreParameters()
            ' The hardware tester configuration was set from the row earlier. Assigning it through
            ' the property now runs the full reconfiguration, which needs the head count and the
            ' other fields already loaded.
            TesterConfig = CurHdw.TesterConfig         'set tester config to this chip
            ' The preamp is loaded only on configurations where it is selectable. Its range checks
            ' then act on the values restored above.
            If TConfig.Feat.PreampSelectable Then PreampChip = rowSys("preampchip")
            VIBias = _VIBiasTMR
            MaximumBiasCurrent = MaximumBiasCurrent    'restore control
            BiasMode = BiasMode
            FieldPolarityEven = FieldPolarityEven    'set FieldSwitch
            FieldPolarityOdd = FieldPolarityOdd    'set FieldSwitch
            ' DefaultField is checked against the _MaximumField already loaded from the row.
            ' MaximumField is applied right after it, so a default larger than the maximum is then
            ' clamped.
            DefaultField = _DefaultField
            MaximumField = _MaximumField
            PreHeatTime = _PreHeatTime
            Dim nTmp As Short = _NumberofHeads '20050412: redim all hdparams lists
            ' Setting the backing field to -1 first makes the NumberOfHeads setter see a change,
            ' so it redimensions the head lists and raises NumberOfHeadsChanged. Without this,
            ' restoring an unchanged head count would skip all of that.
            _NumberofHeads = -1
            ' The restored head count runs through the full setter.
            NumberOfHeads = nTmp
            Try
                VIBias = _VIBiasTMR
            Catch ex As Exception
                gUserMsgBox(ex.Message, vbInformation, "Quasi 97", 0)
            End Try
            DefaultWriteFrequency = _DefaultWriteFrequency
            DefaultWriteStop = _DefaultWriteStop
            ClampVoltage = ClampVoltage
            StartupPreheatTime = _StartupPreheatTime
            EnabCalcABHVOffset = EnabCalcABHVOffset
            ABHVOffsetMaxResChange = ABHVOffsetMaxResChange
            ' Through the property, the stored minimum is clamped to the current preamp's read
            ' bias range, and a value above the maximum shows a message.
            CalcABHVOffsetMinBias = _CalcABHVOffsetMinBias
            ACTestBias = _ACTestBias 'added to restore Preamp-dependent var in 97 
            EnabPreampAutoDetect = EnabPreampAutoDetect
            AdjustGainForMRRes = AdjustGainForMRRes
            WriteOffAfterStress = WriteOffAfterStress
            ACGain = ACGain
            DefaultSamplingRate = _DefSamplingRate
            DefWADCLFCutoff = _DefWADCLFCutoff
            '**************************** Initialize PopWADC hardware *******************************
            AuxBiasMode = _AuxBiasMode
            AuxBiasCurrent(0) = _auxbias(0)
            AuxBiasCurrent(1) = _auxbias(1)
            AuxBiasEnable = AuxBiasEnable
            AuxBiasOnInReadMode = AuxBiasOnInReadMode
            ShieldBiasMode = _ShieldBiasMode
            ShieldBiasOnInReadMode = _ShieldBiasOnDynamic
            ShieldVolt(0) = ShieldVolt(0)
            ShieldVolt(1) = ShieldVolt(1)
            ShieldVoltEnable = ShieldVoltEnable
            ShieldDefault = _ShieldDefault
            Use2xBarG3ADC = _Use2xBarG3ADC
            rowSys = Nothing
        Catch ex As Exception
            ExceptionHandler("RestoreParameters ", ex, ErrModID)
        Finally
            If Not dbPTR.State = ConnectionState.Closed Then dbPTR.Close()
        End Try
        ' This event is raised even after a failed restore. When no database is set, the method
        ' returns earlier without raising either event.
        RaiseEvent RestoreParametersTerminate()
    End Sub

    Public Sub StoreParameters() ' Process Chim - Store System Parameters
        Try
#Region "Store as .mds"
            '************************** Update Local Parameters from database *************************

            Dim cmdDel As OleDbCommand = New OleDbCommand("DELETE * FROM System", dbPTR)

            Dim adpMain As New OleDbDataAdapter("SELECT * FROM System", dbPTR)
            Dim cmdMain As OleDbCommandBuilder = New OleDbCommandBuilder(adpMain)
            cmdMain.QuotePrefix = "["
            cmdMain.QuoteSuffix = "]"

            '*********************** Update Access File With Sys Parameters *********************
            RaiseEvent StoreParametersInitiate()
            dbPTR.Open()        'open db to test for fields
            ' All rows are deleted first, so the Fill below returns no rows and exactly one new
            ' row is added. adpMain.Update then writes that row through the generated
            ' InsertCommand, which leaves one row in the table.
            cmdDel.ExecuteNonQuery()    'first record is used to establish parameters, delete all others
            adpMain.InsertCommand = cmdMain.GetInsertCommand()
            rsParameters.Clear()
            ' Fill returns the number of rows loaded, so comparing it with Nothing means comparing
            ' it with 0.
            If adpMain.Fill(rsParameters) = Nothing Then rsParameters.Rows.Add()
            Dim rowSys As DataRow = rsParameters.Rows(0)
            ' The field channel is always stored as 0.
            rowSys("FieldChan") = 0
            rowSys("FieldPolarityEven") = FieldPolarityEven
            rowSys("FieldPolarityOdd") = FieldPolarityOdd
            rowSys("Field") = _DefaultField
            rowSys("PartID") = PartID
            rowSys("OperatorID") = OperatorID
            rowSys("TesterID") = TesterID
            rowSys("SpecID") = SpecID
            rowSys("LotID") = LotID
            rowSys("Comments") = Comments
            rowSys("MaxBias") = MaximumBiasCurrent
            rowSys("MaxField") = _MaximumField
            rowSys("PreHeatTime") = _PreHeatTime
            rowSys("HdType") = _HeadType
            rowSys("KBeta") = _KBetaConstant
            rowSys("TesterConfig") = _TConfig And 15
            rowSys("PreampChip") = _PreampChip
            rowSys("NumberOfHeads") = _NumberofHeads
            rowSys("HGAPreampGainFormula") = _HGAPreampGainFormula
            rowSys("WriteFrequency") = _DefaultWriteFrequency
            rowSys("WriteStop") = _DefaultWriteStop
            rowSys("VIBiasTMR") = _VIBiasTMR
            rowSys("BiasMode") = BiasMode
            rowSys("ClampVoltage") = ClampVoltage
            rowSys("StartupPreheatTime") = StartupPreheatTime
            rowSys("ABHVOffsetRes1") = CalcABHVOffsetRes1
            rowSys("ABHVOffsetRes2") = CalcABHVOffsetRes2
            rowSys("EnabCalcABHVOffset") = EnabCalcABHVOffset
            rowSys("ABHVOffsetMaxResChange") = ABHVOffsetMaxResChange
            rowSys("ABHVOffsetMinBias") = _CalcABHVOffsetMinBias
            rowSys("ABHVOffsetCalcMode") = CalcABHVOffsetMode
            rowSys("BEControl") = BEMethod
            rowSys("ACTestBias") = _ACTestBias
            rowSys("EnabPreampAutoDetect") = EnabPreampAutoDetect
            rowSys("AdjustGainForMRRes") = AdjustGainForMRRes
            rowSys("AdjustACGainOption") = AdjustGainforMRResOption
            rowSys("AdjustACGainCorrFactor") = AdjustGainCorrfactor
            rowSys("ACGain") = ACGain
            rowSys("AuxBiasEnable") = AuxBiasEnable
            rowSys("AuxBiasCH0") = _auxbias(0)
            rowSys("AuxBiasCH1") = _auxbias(1)
            rowSys("AuxClamp") = _AuxClampV(0)
            rowSys("ELGClamp") = _AuxClampV(1)
            rowSys("ShieldVoltCH0") = ShieldVolt(0)
            rowSys("ShieldVoltCH1") = ShieldVolt(1)
            rowSys("AuxBiasOnInReadMode") = AuxBiasOnInReadMode
            rowSys("ShieldVoltageEnable") = ShieldVoltEnable
            rowSys("AuxBiasMode") = _AuxBiasMode
            rowSys("ShieldBiasMode") = _ShieldBiasMode
            ' The value read from ShieldOnInReadMode is kept in _ShieldBiasOnDynamic, which is
            ' separate from the ShieldBiasOnInReadMode property. It is copied across here before
            ' being written.
            _ShieldBiasOnDynamic = ShieldBiasOnInReadMode
            ' Any nonzero Short is stored as True.
            rowSys("ShieldOnInReadMode") = CBool(_ShieldBiasOnDynamic)
            rowSys("ShieldOutput") = _ShieldDefault
            ' Integer division keeps only the extension bits. For example, 25 \ 16 = 1, and 25 And
            ' 15 = 9 is stored in TesterConfig above.
            rowSys("TConfigExt") = _TConfig \ 16
            rowSys("Use2xBarG3ADC") = Use2xBarG3ADC
            rowSys("WriteOffAfterStress") = WriteOffAfterStress
            rowSys("PopcornSamplingRate") = _DefSamplingRate
            rowSys("DefWADCCutoff") = DefWADCLFCutoff
            rowSys("FloatUnselectedChannels") = _FloatUnselectedChannels
            rowSys("ReaderMap") = ReaderMap
            rowSys("ReadBiasRange") = ReadBiasMode
            rowSys("ELGDBiasCH0") = ELGDBias
            rowSys("ELGDBiasMode") = ELGDBiasMode
            rowSys("ELGDRWMode") = ELGDRWMode
            adpMain.Update(rsParameters)
            adpMain = Nothing
#End Region
        Catch ex As Exception
            ExceptionHandler("StoreParameters ", ex, ErrModID)
        Finally
            If Not dbPTR.State = ConnectionState.Closed Then dbPTR.Close()
            ' The cleanup, the volatile layer store and the terminate event run even when the
            ' database write failed.
            DoEvents() ' don't start next test until hardware in known condition
            SysVolatileNull.StoreParameters()
            RaiseEvent StoreParametersTerminate()
        End Try
    End Sub

    Private Sub PreampInitSub(ByRef vdata As String)
        Try
            ' Nothing is registered or powered when no preamp object exists. The tester
            ' configuration is still selected again below.
            If TConfig.PreampIC Is Nothing = False Then
                'only send this when code is actually instantiated from within QuasiStartup.vb-setchip
                'make sure things are still locked at this point
                'prevent second branch of writes
                StaticTestType.Clear() 'clear static types
                ClearCollection(Statics.colResultNames)        '10/20/06 - Remove the default statics
                TConfig.PreampIC.Initialize(CurHdw, Statics)
                ' The implicit registration flags are switched before each placeholder. This puts
                ' the first placeholder and the system tests (type 1) in the system group, and the
                ' second placeholder and the head tests (type 0) in the head group.
                Statics.ImplicitRegHdResultsNow = False
                Statics.ImplicitRegSysResultsNow = True
                Statics.RegisterResult("Placeholder (STATIC)", "", 0)
                If HSAUtils.ColSystemTests IsNot Nothing Then
                    For Each divpc As PreampBaseNET.iPreampTest In HSAUtils.ColSystemTests.Values
                        divpc.Initialize(Statics)
                        StaticTestType.Add(divpc.ID, 1)
                    Next
                End If
                Statics.ImplicitRegHdResultsNow = True      '10/20/06 - Add invisible zero
                Statics.ImplicitRegSysResultsNow = False
                Statics.RegisterResult("Placeholder (HEAD)", "", 0)
                If HSAUtils.colHdTests IsNot Nothing Then
                    For Each divpc As PreampBaseNET.iPreampTest In HSAUtils.colHdTests.Values
                        divpc.Initialize(Statics)
                        StaticTestType.Add(divpc.ID, 0)
                    Next
                End If
                Statics.FixOhmsInColResNames()
                DoEvents()
                TConfig.PreampIC.PowerUp()
                CurHdw.SetVoltReg(3, 5) 'always set reference mr channel amp gain
                ' Assigning the clamp voltage again after power-up reapplies it to the powered
                ' preamp.
                ClampVoltage = ClampVoltage   'set clamp to highest antiparallel level
            End If
            If TConfig.Feat.PreampSelectable Then TConfig.SelectThisTesterConfig(True)

        Catch ex As Exception
            ExceptionHandler("System:PreampInitSub", ex, ErrModID)
        End Try
    End Sub

    Public Sub New()
        CalcABHVOffsetMode = "Linear"
        Comments = ""
        TesterID = ""
        LotID = ""
        SpecID = ""
        OperatorID = ""
        PartID = ""
        ReaderMap = 1
        MaximumBiasCurrent = 15
        _HGAPreampGainFormula = "0"
        CalcABHVOffsetRes1 = 20
        CalcABHVOffsetRes2 = 60
        _ShieldVolt(0) = 0.1
        _ShieldVolt(1) = 0.1
        SysStressParamsSaved = New clsParamLayer
        SysVolatileNull = New clsAlterSystem
        ' Both fields reference the same object, so the pass-through properties write into the
        ' null layer until SysVolatileCurrent is reassigned.
        SysVolatileCurrent = SysVolatileNull
        SysVolatileNull.Setup = 1
        SysVolatileNull.SetTestID("System_Reset") 'used by system reset routine to return
        SysVolatileNull.UserName = ""
        Use2xBarG3ADC = False
        ' Assigning the WithEvents field connects this object to the hardware's events.
        HardwareReInitialized = Hardware
    End Sub

    Public Sub ValidateBESettings()
        If TConfig.Feat.BETimingControlAvailable = True Then 'also need check here for feature bit in preamp and BE pin capability
            ' Pin control is kept only when the tester offers BE timing control, the preamp has
            ' feature bit 16, and both the device and the synthesizer accept the BE pin. Otherwise
            ' the method falls back to Bit.
            If (TConfig.PreampIC.CheckFeatureBit(16) And (Dut.ValidForBEPin() And Synth.ValidForBEPin())) = False Then
                BEMethod = BECtrl.Bit
            End If
        Else
            BEMethod = BECtrl.Bit
        End If
        TimingParams.DetermineDefaultTiming()             'set timingparams default value
        If BEMethod = BECtrl.Bit Then
            TimingParams.DefaultTiming = True   'set timingparams default value
            ' this doesnt' work anymore -> DefaultTimingChanged in timingparams class
        End If
        ' The preamp BE control is reset to its default after the timing defaults are settled.
        TConfig.PreampIC.SetSoftwareBECtrl(-1) 'set preamp to default
    End Sub
    ''' <summary>
    ''' Set the current system path to a new Dbasefile.
    ''' </summary>
    ''' <param name="DbStr">The path (constructed from RDir and Csystem) to the current system dbasefile.</param>
    ''' <remarks>Open connection to database and object table</remarks>

    Public Sub SetDBase(ByVal DbStr As String, ByVal sdbPreamps As String)
        'Open the system table and the test connection
        Dim cbs As New OleDbConnectionStringBuilder
        cbs.Provider = "Microsoft.ACE.OLEDB.12.0"
        Try
            ' In Visual Basic, a Nothing or empty path compares equal to Nothing. Either one
            ' closes and releases both connections instead of opening new ones.
            If DbStr = Nothing Then
                'close existing system db connection if opened
                If dbPTR Is Nothing = False AndAlso
                        dbPTR.State <> ConnectionState.Closed Then dbPTR.Close()
                dbPTR = Nothing
                'close existing preamp db connection if opened
                If DBPreamps Is Nothing = False AndAlso
                        DBPreamps.State <> ConnectionState.Closed Then DBPreamps.Close()
                DBPreamps = Nothing
            Else
                dbPTR = New OleDbConnection
                'open system.mds database
                cbs.DataSource = DbStr
                dbPTR.ConnectionString = cbs.ConnectionString
                DBPreamps = New OleDbConnection
                'open preamps2K.mds database
                cbs.DataSource = sdbPreamps
                DBPreamps.ConnectionString = cbs.ConnectionString
                Dim rs As OleDbDataReader
                Try
                    DBPreamps.Open()
                    Dim cmd = New OleDbCommand("SELECT * FROM PreampChips ORDER BY" _
                        & " PreampID", DBPreamps)
                    rs = cmd.ExecuteReader
                    ' The list holds at most 1001 chip IDs. It is then trimmed to the rows read,
                    ' and with no rows it ends with length zero.
                    ReDim AvailPreamps(1000)
                    Dim i As Short = -1
                    While rs.Read
                        i += 1
                        AvailPreamps(i) = rs("PreampID")
                    End While
                    ReDim Preserve AvailPreamps(i)
                Catch ex As Exception
                    ExceptionHandler("SetDBase ", ex, ErrModID)
                Finally
                    DBPreamps.Close()
                End Try
            End If

        Catch ex As Exception
            ExceptionHandler(ex.Source & " ", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Get the named parameter and return it as a String.
    ''' </summary>
    ''' <param name="p1">The named parameter.</param>
    ''' <returns>The value of the named parameter.</returns>
    ''' <remarks>Only used by datacollection class.</remarks>

    Public Function GetRsParameter(ByVal p1 As String) As String
        ' Names are matched case-insensitively. These six are read from the current volatile
        ' layer, not from the stored row.
        Select Case p1.ToUpper
            Case "READBIAS"
                GetRsParameter = DefaultReadBiasCh1
            Case "READBIASCH2"
                GetRsParameter = DefaultReadBiasCh2
            Case "WRITECURRENT"
                GetRsParameter = DefaultWriteCurrent
            Case "RESGAIN"
                GetRsParameter = ResGain
            Case "AMPGAIN"
                GetRsParameter = AmpGain
            Case "BIASONINWRITEMODE"
                GetRsParameter = BiasOnInWriteMode
            Case Else
                ' An empty name returns an empty string. A name that is not a column of the loaded
                ' row throws, and so does a call made before any restore or store filled the
                ' table.
                If p1 = Nothing _
                        OrElse IsDBNull(rsParameters.Rows(0)(p1)) Then Return ""
                GetRsParameter = rsParameters.Rows(0)(p1).ToString
        End Select
    End Function

    ''' <summary>
    ''' Fill the two lists used to log the system object parameters.
    ''' </summary>
    ''' <returns>Index of the PartID column, or -1.</returns>
    ''' <remarks>Only used by datacollection module </remarks>

    <ComVisible(False)>
    Public Function CreateLogArrays(SysHdrList As List(Of String), SysList As List(Of String)) As Short
        Dim i As Integer, PartIDindex As Integer = -1
        For i = 0 To rsParameters.Columns.Count - 1
            Dim name As String = rsParameters.Columns(i).ColumnName
            Dim SysListCount = SysList.Count
            Select Case name.ToUpper
                Case "ID", "WRITEPREHEATTIME", "RRMAGNET", "AUXBIASNEGATIVE",
                "STRESSBIASONTIME", "STRESSBIASOFFTIME", "STRESSBIASCYCLES",
                "DEVICENAME" 'keep this until array is empty at end of list
                'in new data model, copy these again into data log
                Case "READBIAS"        'insert instance-affected collection items
                    SysList.Add(DefaultReadBiasCh1) 'set up default
                Case "READBIASCH2"
                    SysList.Add(DefaultReadBiasCh2)
                Case "WRITECURRENT"
                    SysList.Add(DefaultWriteCurrent)
                Case "RESGAIN"
                    SysList.Add(CStr(ResGain))
                Case "AMPGAIN"
                    SysList.Add(CStr(AmpGain))
                Case "BIASONINWRITEMODE"
                    SysList.Add(BiasOnInWriteMode)
                Case Else
                    If Not rsParameters.Rows(0).IsNull(i) Then
                        SysList.Add(rsParameters.Rows(0)(i))
                    Else
                        SysList.Add("")
                    End If
            End Select
            ' A column adds a header only when it also added a value, so header and value lists
            ' stay aligned index for index. The columns skipped above add to neither list.
            If SysList.Count <> SysListCount Then
                SysHdrList.Add(name)                'add both lists
            End If
            ' The returned index counts columns of the stored row, not list entries. It differs
            ' from PartID's position in the lists when skipped columns come before PartID. The
            ' name match here is case-sensitive.
            If name = "PartID" Then
                PartIDindex = i
            End If
        Next i
        Return PartIDindex
    End Function

    <Obsolete>
    Public Event MRChannelChanged(ByRef chan As Short)
    <Obsolete>
    Public Event FieldChannelChanged(ByRef chan As Short)
    <Obsolete>
    Public Event ShowDeviceSetupMenu()

    <Obsolete>
    Public Event TesterIDChanged(ByRef iD As String)
    <Obsolete>
    Public Event OperatorIDChanged(ByRef iD As String)
    <Obsolete>
    Public Event SpecIDChanged(ByRef iD As String)
    <Obsolete>
    Public Event LotIDChanged(ByRef iD As String)
    <Obsolete>
    Public Event SysParamChanged(ByVal caller As String)
    <Obsolete>
    Public Property AuxBiasNegative() As Short
        Get
            AuxBiasNegative = 0
            Exit Property
        End Get
        Set(value As Short)
            OnPropertyChanged("AuxBiasNegative")
        End Set
    End Property


    '.KBetaConstant Property Get
    <Obsolete("Can not be set from GUI anymore, add to test menu and default to whatever this returns")>
    Public Property KBetaConstant As Single
        Get
            KBetaConstant = _KBetaConstant
        End Get
        Set(value As Single)
            ' Accepted range is 0 to 100.
            If ValidateItemExcep(value, 0, 100, "System: KBetaConstant") Then
                Dim oldValue = _KBetaConstant
                _KBetaConstant = value
                OnPropertyChanged("KBetaConstant")
            End If
        End Set
    End Property

    Private _WriteGeneratorSwitch As Boolean
    <Obsolete> Public Property WriteGeneratorSwitch() As Boolean
        Get
            WriteGeneratorSwitch = _WriteGeneratorSwitch
        End Get
        Set(value As Boolean)
            _WriteGeneratorSwitch = value
            OnPropertyChanged("WriteGeneratorSwitch")
        End Set
    End Property

    <Obsolete> Public Property ReadBiasSwitch() As Boolean
        Get
            ReadBiasSwitch = _ReadBiasSwitch
        End Get
        Set(value As Boolean)
            _ReadBiasSwitch = value
            OnPropertyChanged("ReadBiasSwitch")

            CurHdw.RelaysSwitch = value
        End Set
    End Property
    <Obsolete>
    Public Sub ShowDeviceSetup()

    End Sub

    <Obsolete("use application.curpreampparameters")>
    Public ReadOnly Property PreampDllObj As clsPreampControl
        Get
            Return HSABuffBrd.PreampIC
        End Get
    End Property
#Region "update for 2020"
    <Obsolete("use qst.qsthardware.mrchannel")>
    Public Property MRChannel() As Short
        Get
            MRChannel = CurHdw.MRChannel
        End Get
        Set(value As Short)
            ' Accepted channels are 0 to 2. The change notification is raised even when the value
            ' is rejected.
            If ValidateItem(value, "System: MRChannel", 0, 2) Then
                CurHdw.MRChannel = value
                RaiseEvent MRChannelChanged(value)
            End If
            OnPropertyChanged("MRChannel")
        End Set
    End Property
#End Region

    Public Overridable Sub OnPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class
