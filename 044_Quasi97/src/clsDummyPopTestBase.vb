Option Explicit On

''' <summary>
''' Gives a late-bound test object (a legacy test, or any object with the popcorn parameters)
''' the iPopTest interface so the typed sequence and capture routines can run it. Parameters
''' the object does not have read as their defaults (AcquireDuringDelay True, others 0).
''' TotCurves is kept here; callers copy it back to the object after a capture.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class clsDummyPopTestBase
    Implements iPopTest

    ''' <summary>
    ''' The wrapped test object, used late-bound: every property and method below is looked up on it
    ''' by name at run time.
    ''' </summary>
    Protected tst As Object

    Public Sub New(ByVal testObj As Object)
        tst = testObj
        ' TotCurves is read only once, here; later changes on the wrapped object are not seen
        ' until the callers copy the value back. An object without TotCurves starts at 0.
        TotCurves = CInt(GetOr("TotCurves", 0))
    End Sub

    Private Function GetOr(ByVal propName As String, ByVal defaultValue As Object) As Object
        Try
            ' Only a missing member is turned into the default. Any other exception thrown by the
            ' object's getter reaches the caller.
            Return CallByName(tst, propName, CallType.Get)
        Catch ex As MissingMemberException
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' An auto-property held by the wrapper and never forwarded to tst, unlike the other
    ''' properties.
    ''' </summary>
    Public Property TotCurves As Integer Implements iPopTest.TotCurves

    Public Property AcquireDuringDelay As Boolean Implements iPopTest.AcquireDuringDelay
        Get
            ' The only getter whose fallback is True; all the other getters fall back to False or
            ' 0.
            Return CType(GetOr("AcquireDuringDelay", True), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ' Setters have no fallback: CallByName raises MissingMemberException when the object
            ' lacks the property.
            CallByName(tst, "AcquireDuringDelay", CallType.Let, value)
        End Set
    End Property

    Public Property AmpQualDelay As Single Implements iPopTest.AmpQualDelay
        Get
            ' The fallback is the boxed Integer 0, which CType turns into a Single 0.
            Return CType(GetOr("AmpQualDelay", 0), Single)
        End Get
        Set(ByVal value As Single)
            CallByName(tst, "AmpQualDelay", CallType.Let, value)
        End Set
    End Property

    Public Sub GetDigitizedData(ByRef DigDataX() As Single, ByRef DigDataY() As Single) Implements iPopTest.GetDigitizedData
        ' Called directly on the Object-typed field, so it binds at run time; the ByRef arrays
        ' come back filled by the wrapped test.
        tst.GetDigitizedData(DigDataX, DigDataY)
    End Sub

    Public Sub SetProperClampDelay(ByRef TestObj As Object, ByVal NoWrite As Boolean) Implements iPopTest.SetProperClampDelay
        ' Passes TestObj through unchanged, so the wrapped test sees whatever object the caller
        ' passed, which may differ from tst.
        tst.SetProperClampDelay(TestObj, NoWrite)
    End Sub

    Public Property FieldType As Short Implements iPopTest.FieldType
        Get
            ' A missing FieldType reads as 0.
            Return CType(GetOr("FieldType", 0), Short)
        End Get
        Set(ByVal value As Short)
            CallByName(tst, "FieldType", CallType.Let, value)
        End Set
    End Property

    Public Property BiasOnDuringWrite As Boolean Implements iPopTest.BiasOnDuringWrite
        Get
            Return CType(GetOr("BiasOnDuringWrite", False), Boolean)
        End Get
        Set(ByVal value As Boolean)
            CallByName(tst, "BiasOnDuringWrite", CallType.Let, value)
        End Set
    End Property

    Public Property NoWrite As Boolean Implements iPopTest.NoWrite
        Get
            Return CType(GetOr("NoWrite", False), Boolean)
        End Get
        Set(ByVal value As Boolean)
            CallByName(tst, "NoWrite", CallType.Let, value)
        End Set
    End Property

    Public Property DigitizePulse As Boolean Implements iPopTest.DigitizePulse
        Get
            Return CType(GetOr("DigitizePulse", False), Boolean)
        End Get
        Set(ByVal value As Boolean)
            CallByName(tst, "DigitizePulse", CallType.Let, value)
        End Set
    End Property

    Public ReadOnly Property ReadDurationMax As Single Implements iPopTest.ReadDurationMax
        Get
            ' Read-only: the wrapper forwards no setter, and a missing member reads as 0.
            Return CType(GetOr("ReadDurationMax", 0), Single)
        End Get
    End Property

    Public ReadOnly Property DelayDurationMax As Single Implements iPopTest.DelayDurationMax
        Get
            ' Read-only, like ReadDurationMax; a missing member reads as 0.
            Return CType(GetOr("DelayDurationMax", 0), Single)
        End Get
    End Property

    Public Property MultiEventsPerCycle As Boolean Implements iPopTest.MultiEventsPerCycle
        Get
            Return CType(GetOr("MultiEventsPerCycle", False), Boolean)
        End Get
        Set(ByVal value As Boolean)
            CallByName(tst, "MultiEventsPerCycle", CallType.Let, value)
        End Set
    End Property

    Public Property RateQualify As Boolean Implements iPopTest.RateQualify
        Get
            Return CType(GetOr("RateQualify", False), Boolean)
        End Get
        Set(ByVal value As Boolean)
            CallByName(tst, "RateQualify", CallType.Let, value)
        End Set
    End Property

    Public Property AmpQualify As Boolean Implements iPopTest.AmpQualify
        Get
            Return CType(GetOr("AmpQualify", False), Boolean)
        End Get
        Set(ByVal value As Boolean)
            CallByName(tst, "AmpQualify", CallType.Let, value)
        End Set
    End Property

    Public Property ReadDuration As Single Implements iPopTest.ReadDuration
        Get
            Return CType(GetOr("ReadDuration", 0), Single)
        End Get
        Set(ByVal value As Single)
            CallByName(tst, "ReadDuration", CallType.Let, value)
        End Set
    End Property

    Public Property DelayDuration As Single Implements iPopTest.DelayDuration
        Get
            Return CType(GetOr("DelayDuration", 0), Single)
        End Get
        Set(ByVal value As Single)
            CallByName(tst, "DelayDuration", CallType.Let, value)
        End Set
    End Property

    Public Property CycleDelayDuration As Single Implements iPopTest.CycleDelayDuration
        Get
            Return CType(GetOr("CycleDelayDuration", 0), Single)
        End Get
        Set(ByVal value As Single)
            CallByName(tst, "CycleDelayDuration", CallType.Let, value)
        End Set
    End Property

    Public Property Field As Single Implements iPopTest.Field
        Get
            Return CType(GetOr("Field", 0), Single)
        End Get
        Set(ByVal value As Single)
            CallByName(tst, "Field", CallType.Let, value)
        End Set
    End Property

    Public Property WriteDuration As Single Implements iPopTest.WriteDuration
        Get
            Return CType(GetOr("WriteDuration", 0), Single)
        End Get
        Set(ByVal value As Single)
            CallByName(tst, "WriteDuration", CallType.Let, value)
        End Set
    End Property

    Public Property Frequency As Single Implements iPopTest.Frequency
        Get
            Return CType(GetOr("Frequency", 0), Single)
        End Get
        Set(ByVal value As Single)
            CallByName(tst, "Frequency", CallType.Let, value)
        End Set
    End Property

    Public Property Threshold As Single Implements iPopTest.Threshold
        Get
            Return CType(GetOr("Threshold", 0), Single)
        End Get
        Set(ByVal value As Single)
            CallByName(tst, "Threshold", CallType.Let, value)
        End Set
    End Property

    Public Property RateThreshold As Single Implements iPopTest.RateThreshold
        Get
            Return CType(GetOr("RateThreshold", 0), Single)
        End Get
        Set(ByVal value As Single)
            CallByName(tst, "RateThreshold", CallType.Let, value)
        End Set
    End Property

    Public Property WriteCurrent As Single Implements iPopTest.WriteCurrent
        Get
            Return CType(GetOr("WriteCurrent", 0), Single)
        End Get
        Set(ByVal value As Single)
            CallByName(tst, "WriteCurrent", CallType.Let, value)
        End Set
    End Property

    Public Property Filter As Short Implements iPopTest.Filter
        Get
            Return CType(GetOr("Filter", 0), Short)
        End Get
        Set(ByVal value As Short)
            CallByName(tst, "Filter", CallType.Let, value)
        End Set
    End Property

    Public Property Cycles As Integer Implements iPopTest.Cycles
        Get
            ' Converted to Integer to match the interface; a missing Cycles reads as 0.
            Return CType(GetOr("Cycles", 0), Integer)
        End Get
        Set(ByVal value As Integer)
            CallByName(tst, "Cycles", CallType.Let, value)
        End Set
    End Property

    Public Function ReadDuration_Validate(ByVal vdata As Single) As Boolean Implements iPopTest.ReadDuration_Validate
        ' Unlike the getters, the validators have no fallback: the object must implement the
        ' method, and its result is converted with CBool.
        Return CBool(CallByName(tst, "ReadDuration_Validate", CallType.Method, vdata))
    End Function

    Public Function DelayDuration_Validate(ByVal vdata As Single) As Boolean Implements iPopTest.DelayDuration_Validate
        Return CBool(CallByName(tst, "DelayDuration_Validate", CallType.Method, vdata))
    End Function

    Public Function CycleDelayDuration_Validate(ByVal vdata As Single) As Boolean Implements iPopTest.CycleDelayDuration_Validate
        Return CBool(CallByName(tst, "CycleDelayDuration_Validate", CallType.Method, vdata))
    End Function

    Public Function Field_Validate(ByVal vdata As Single) As Boolean Implements iPopTest.Field_Validate
        Return CBool(CallByName(tst, "Field_Validate", CallType.Method, vdata))
    End Function

    Public Function WriteDuration_Validate(ByVal vdata As Single) As Boolean Implements iPopTest.WriteDuration_Validate
        Return CBool(CallByName(tst, "WriteDuration_Validate", CallType.Method, vdata))
    End Function

    Public Function Frequency_Validate(ByVal vdata As Single) As Boolean Implements iPopTest.Frequency_Validate
        Return CBool(CallByName(tst, "Frequency_Validate", CallType.Method, vdata))
    End Function

    Public Function Threshold_Validate(ByVal uVolts As Single) As Boolean Implements iPopTest.Threshold_Validate
        ' The value is passed through as given, in microvolts as the parameter name says, with no
        ' conversion here.
        Return CBool(CallByName(tst, "Threshold_Validate", CallType.Method, uVolts))
    End Function

    Public Function RateThreshold_Validate(ByVal uVolts As Single) As Boolean Implements iPopTest.RateThreshold_Validate
        Return CBool(CallByName(tst, "RateThreshold_Validate", CallType.Method, uVolts))
    End Function

    Public Function WriteCurrent_Validate(ByVal vdata As Single) As Boolean Implements iPopTest.WriteCurrent_Validate
        Return CBool(CallByName(tst, "WriteCurrent_Validate", CallType.Method, vdata))
    End Function

    Public Function Cycles_Validate(ByVal vdata As Integer) As Boolean Implements iPopTest.Cycles_Validate
        ' Takes an Integer, matching the Cycles property, unlike the other Single-valued
        ' validators.
        Return CBool(CallByName(tst, "Cycles_Validate", CallType.Method, vdata))
    End Function

    Public Sub RunTest() Implements iPopTest.RunTest
        ' The interface's RunTest maps to DoRunPopcornTest on the wrapped object, so the object
        ' must provide that method name.
        CallByName(tst, "DoRunPopcornTest", CallType.Method)
    End Sub

    Public Sub PrepareForRun() Implements iPopTest.PrepareForRun
        ' Maps to PrepareForPopcorn on the wrapped object.
        CallByName(tst, "PrepareForPopcorn", CallType.Method)
    End Sub

    Public Sub RestorePreRunState() Implements iPopTest.RestorePreRunState
        ' Maps to RestorePreTestConditions on the wrapped object.
        CallByName(tst, "RestorePreTestConditions", CallType.Method)
    End Sub

End Class
