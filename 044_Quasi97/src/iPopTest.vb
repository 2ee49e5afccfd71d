Option Explicit On

''' <summary>
''' A test that drives the popcorn / noise hardware: the synthesizer builds its write, delay and
''' read sequence from these parameters and the digitizer captures TotCurves cycles.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Interface iPopTest
    ''' <summary>
    ''' TotCurves and Cycles are separate Integer properties, and only Cycles has a matching
    ''' _Validate function.
    ''' </summary>
    Property TotCurves As Integer
    Property AcquireDuringDelay As Boolean
    Property AmpQualDelay As Single
    ''' <summary>
    ''' Both arrays are passed ByRef, so an implementation can replace them with arrays of its own
    ''' length. A caller reads their bounds after the call rather than relying on sizes it
    ''' allocated.
    ''' </summary>
    Sub GetDigitizedData(ByRef DigDataX() As Single, ByRef DigDataY() As Single)
    ''' <summary>
    ''' TestObj is a late-bound Object passed ByRef, so the implementation can also replace the
    ''' caller's reference.
    ''' </summary>
    Sub SetProperClampDelay(ByRef TestObj As Object, ByVal NoWrite As Boolean)
    Property FieldType As Short
    Property BiasOnDuringWrite As Boolean
    Property NoWrite As Boolean
    Property DigitizePulse As Boolean
    ''' <summary>
    ''' ReadDurationMax and DelayDurationMax have no setter, so a caller can only read them.
    ''' </summary>
    ReadOnly Property ReadDurationMax As Single
    ReadOnly Property DelayDurationMax As Single
    Property MultiEventsPerCycle As Boolean
    Property RateQualify As Boolean
    Property AmpQualify As Boolean
    Property ReadDuration As Single
    Property DelayDuration As Single
    Property CycleDelayDuration As Single
    Property Field As Single
    Property WriteDuration As Single
    Property Frequency As Single
    Property Threshold As Single
    Property RateThreshold As Single
    Property WriteCurrent As Single
    Property Filter As Short
    Property Cycles As Integer
    ''' <summary>
    ''' Each _Validate function takes a candidate value and returns True or False for it. It is
    ''' separate from the property setter, so a caller can check a value before assigning it.
    ''' </summary>
    Function ReadDuration_Validate(ByVal vdata As Single) As Boolean
    Function DelayDuration_Validate(ByVal vdata As Single) As Boolean
    Function CycleDelayDuration_Validate(ByVal vdata As Single) As Boolean
    Function Field_Validate(ByVal vdata As Single) As Boolean
    Function WriteDuration_Validate(ByVal vdata As Single) As Boolean
    Function Frequency_Validate(ByVal vdata As Single) As Boolean
    ''' <summary>
    ''' Threshold_Validate and RateThreshold_Validate name their argument uVolts, where the others
    ''' use vdata.
    ''' </summary>
    Function Threshold_Validate(ByVal uVolts As Single) As Boolean
    Function RateThreshold_Validate(ByVal uVolts As Single) As Boolean
    Function WriteCurrent_Validate(ByVal vdata As Single) As Boolean
    Function Cycles_Validate(ByVal vdata As Integer) As Boolean
    Sub RunTest()
    Sub PrepareForRun()
    Sub RestorePreRunState()
End Interface
