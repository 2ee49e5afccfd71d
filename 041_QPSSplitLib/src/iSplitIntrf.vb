Option Explicit On

''' <summary>
''' The field splitter as the test modules and the splitter libraries see it: clsHardware of
''' QPSSplitLib and of QPSSplitLib2 implement it, and the modules reach it through the option's
''' Hardware handle.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Interface iSplitIntrf
    ''' <summary>
    ''' Bits of Features.
    ''' </summary>
    <Flags()> Enum FeatureBits As Integer
        OnBoardADC = 1
        FieldAngle = 2          ' the splitter sets the field angle (and sweeps the field) itself
        MagnetResistance = 4
        Cooling = 8
        ClosedLoop = 16
        FourWireSPI = 32
        ExtPts7_10_5Kohm = 64
    End Enum
    ''' <summary>
    ''' Bits of LEDState.
    ''' </summary>
    <Flags()> Enum LEDItem As Integer
        Fault = 1
        Overload = 2
    End Enum

    ReadOnly Property Present() As Boolean
    ReadOnly Property ID() As String
    ReadOnly Property Features() As FeatureBits
    ReadOnly Property MaxQPSNumber() As Short
    ReadOnly Property MaxFieldVoltage() As Single
    ReadOnly Property MinFieldVoltage() As Single
    ReadOnly Property MaxAngle() As Double
    ReadOnly Property MinAngle() As Double
    ReadOnly Property ChannelsPerAxis() As Short
    ReadOnly Property MaxField360() As Single
    ReadOnly Property MagnetMinField(Optional ByVal forClosedLoop As Boolean? = Nothing) As Single
    ReadOnly Property MagnetMaxField(Optional ByVal forClosedLoop As Boolean? = Nothing) As Single
    ReadOnly Property Status() As UInt32
    Property StatusMask() As UInteger
    Function GetStatusMessages(ByVal status As UInt32) As String()
    Property LEDState() As LEDItem
    Property AbortOpr() As Boolean
    Property FieldDirection(ByVal masterChan As Short) As Short
    Property FieldPercent(ByVal masterChan As Short) As Single
    Property StaticField(ByVal axisChan As Short) As Single
    Property StaticFieldX() As Single
    Property StaticFieldY() As Single
    Property StaticFieldZ() As Single
    Function MaximumFieldMagnitude() As Single
    Sub SetField(ByVal fieldval As Single)
    Sub GetFieldAngle(ByRef XY_Degree As Single, ByRef XZ_Degree As Single)
    Sub SetFieldAngle(ByVal xy As Single, ByVal xz As Single)
    Sub SetFieldandAngle(ByVal fieldval As Single, ByVal xy As Single, ByVal xz As Single)
    Function GetClosedLoop() As Boolean
    Sub SetClosedLoop(ByVal OnOff As Boolean, Optional ByVal silent As Boolean = True)
    Function SubChannelToMasterChannel(ByVal axisChan As Short, ByVal subChan As Short) As Short
    Function GetCustom(ByVal id As String, ByVal param As Object) As Object
    Sub SetCustom(ByVal id As String, ByVal param As Object, ByVal val As Object)
End Interface

''' <summary>
''' A splitter that steps the field itself during a transverse test: the module asks ModeToUse
''' for the mode, opens a session with BeginTest, sets each field point with OptSetField and
''' closes it with EndTest.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Interface iSweepFieldIntrf
    ''' <summary>
    ''' The modules name the same four modes by their own test's words.
    ''' </summary>
    Enum SweepMode As Integer
        NoSweepMode = 0
        PercOutput = 1      ' the field follows the QST output in percent (the default)
        SweepOutput = 2     ' the QST sweeps the field continuously
        LocalOutput = 3     ' the splitter sets each field point itself
        FieldOutput = 4     ' a fixed (DC) field
        Singleton = PercOutput
        HoldLast = PercOutput
        Parallel = PercOutput
        Classic = SweepOutput
        [Single] = SweepOutput
        KeySight2D = SweepOutput
        ParallelFullSet = SweepOutput
        Split = LocalOutput
        Multi = LocalOutput
        ExternalSplitter = LocalOutput
        Perpendicular = LocalOutput
        DC = FieldOutput
        Multidim = FieldOutput
    End Enum
    ''' <summary>
    ''' Splitter features in iSplitIntrf.Features that concern sweeping.
    ''' </summary>
    <Flags()> Enum SplitterFeature As Integer
        FieldSweep = iSplitIntrf.FeatureBits.FieldAngle
    End Enum
    ''' <summary>
    ''' The field set-up of a transverse test.
    ''' </summary>
    Class TransConfig
        Public XYAngle_Deg As Single
        Public ZAngle_Deg As Single
        Public XYSideField As Single
        Public ZField As Single
        Public SweepingZAxis As Boolean
    End Class

    Function ModeToUse(ByVal config As TransConfig) As SweepMode
    Function BeginTest(ByVal sm As SweepMode) As Object
    Sub EndTest(ByVal c As Object)
    Sub OptSetField(ByVal c As Object, ByVal field As Single)
End Interface

''' <summary>
''' A splitter that runs a field sweep from its own buffer.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Interface iSplitSweepIntrf
    Property StartPercent(ByVal masterChan As Short) As Single
    Property StepPercent(ByVal masterChan As Short) As Single
    Property Enable(ByVal masterChan As Short) As Boolean
    Property StepCount() As UShort
    Sub SweepPrepare(ByRef context As Object, ByVal splitSelectInput As Boolean, _
                     Optional ByVal sweepCnt As Integer = 1, Optional ByVal average As Integer = 1, _
                     Optional ByVal cycleCnt As Integer = 1)
    Sub DoSweep(ByRef context As Object)
    Sub SweepWrapup(ByRef context As Object, Optional ByRef pdBuffer(,,) As Single = Nothing)
    Sub SweepStart()
    Sub SweepStop()
    Function GetCustom(ByVal id As String, ByVal param As Object) As Object
    Sub SetCustom(ByVal id As String, ByVal param As Object, ByVal val As Object)
End Interface

''' <summary>
''' Magnet cooling of a splitter.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Interface iCooling
    Property CoolingOn() As Boolean
    Property CoolingSteps() As UShort
    ReadOnly Property MaxCoolingSteps() As UShort
    Property AutoCooling() As Boolean
    Property AutoInterval_Min() As Single
    Sub CheckCooling()
    Sub CheckCoolingNow()
    Function GetCustom(ByVal id As String, ByVal param As Object) As Object
    Sub SetCustom(ByVal id As String, ByVal param As Object, ByVal val As Object)
End Interface

''' <summary>
''' Field normalisation: look-up tables that correct the requested field per axis.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Interface iNormMagCtrl
    ''' <summary>
    ''' Axes of the tables, as bits; each axis has the names the files and screens use.
    ''' </summary>
    <Flags()> Enum eDataType As Integer
        X = 1
        Y = 2
        Z = 4
        XY = X Or Y
        ChannelA = 8
        ChannelB = 16
        XData = X
        YData = Y
        Phi = Z
        Vertical = X
        Horizontal = Y
        Axial = Z
        XLCoil = X
        XUCoil = Y
        BCoil = Z
    End Enum

    ReadOnly Property FileVersion() As Single
    ReadOnly Property AvailableData() As eDataType
    ReadOnly Property SrcDataType(ByVal ndx As eDataType) As eDataType
    ReadOnly Property XValues(ByVal ndx As eDataType) As List(Of Double)
    ReadOnly Property YValues(ByVal ndx As eDataType) As List(Of Double)
    ReadOnly Property CalibFilename() As String
    ReadOnly Property DefaultFilename() As String
    ReadOnly Property FieldGainReference(ByVal ndx As eDataType) As Double
    Property ApplyNormalization() As Boolean
    Property ErrLog() As Boolean
    Property IgnoreOptParam() As Boolean
    Property LinearFrom(ByVal ndx As eDataType) As Double
    Property LinearTo(ByVal ndx As eDataType) As Double
    Property ExcludedFrom(ByVal ndx As eDataType) As Double
    Property ExcludedTo(ByVal ndx As eDataType) As Double
    Property FieldGainUsed(ByVal ndx As eDataType) As Double
    Function OpenAndCalc(ByVal FName As String) As Boolean
    Function AdjX(ByVal X As Double, Optional ByRef percent() As Single = Nothing) As Double
    Function AdjX(ByVal ndx As eDataType, ByVal X As Double) As Double
    Sub ShowDiagMenu()
    Function GetCustom(ByVal id As String, ByVal param As Object) As Object
    Sub SetCustom(ByVal id As String, ByVal param As Object, ByVal val As Object)
End Interface

''' <summary>
''' Register access to a splitter board over its serial (USB) link.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Interface iSerialCom
    ReadOnly Property Present() As Boolean
    ReadOnly Property RegValue(ByVal Addr As UShort, ByVal Mask As UShort) As UShort
    Sub Initialize(ByRef sDriverName As String, ByVal prodID As UInt32)
    Sub SetRegB(ByVal RegAddr As UShort, ByVal Mask As UShort, ByVal data As UInt16)
    Function GetRegB(ByVal RegAddr As UShort, ByVal Mask As UInt16) As UInt16
    Sub SetRegWord(ByVal Addr As UShort, ByRef data As UInt16)
    Function GetRegWord(ByVal Addr As UShort) As UInt16
    Sub SetRegBlock(ByVal Addr As UShort, ByRef buffer() As UShort, Optional ByRef ResetCS As Short = 1)
    Sub GetRegBlock(ByVal Addr As UShort, ByRef buffer() As UShort, Optional ByRef ResetCS As Short = 1)
    Function VerifyBus(Optional ByRef ReadBackAddr1 As UShort = &HF002US, Optional ByRef ReadBackAddr2 As UShort = &HF003US, Optional ByRef StatDescr As String = "") As Boolean
    Sub GetRegBlockSpecial(ByVal Addr As UInt16, ByRef buffer() As UInt16, ByVal Words As Integer, ByVal TimeoutSec As Single, ByRef EndOfTest As Boolean)
End Interface
