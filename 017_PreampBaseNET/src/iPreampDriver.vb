''' <summary>
''' Defines what a preamp driver exposes to both COM and .NET callers: settable values with paired
''' Min, Max and Res limits for AC bias, read bias and write current, plus head selection, gains and
''' an ID, and entry points for power, bias measurement, stress runs and control events. The driver
''' takes an I/O object through InterfaceObj and an application object through Initialize2. Test
''' collections and the control event come in two forms, late-bound and typed, so each kind of
''' caller reaches the same driver through types it can marshal.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Interface iPreampDriver
    Property ACTestBias() As Double
    Property DataBitMask() As Integer
    Property ACVBiasMin() As Double
    Property ACVBiasMax() As Double
    Property ACVBiasRes() As Double
    Property ACIBiasMin() As Double
    Property ACIBiasMax() As Double
    Property ACIBiasRes() As Double
    Property ReadBiasMin() As Double
    Property ReadBiasMax() As Double
    Property ReadBiasRes() As Double
    Property BiasSenseGain() As Double
    Property ReadBias() As Double
    Property PreampGain() As Double
    Property PreampRdxRdyGain() As Single
    Property FeatureVector() As Double
    Property WriteCurrentRes() As Double
    Property NumberOfHeads() As Short
    Property WriteCurrentMin() As Double
    Property WriteCurrentMax() As Double
    Property HeadSelect() As Short
    Property ID() As String
    Property WriteCurrent() As Double
    ''' <summary>
    ''' Typed as iPreampIO, so any implementation of that interface can be plugged in here.
    ''' </summary>
    Property InterfaceObj() As iPreampIO


    ''' <summary>
    ''' Read-only, so callers can query this value but never assign it.
    ''' </summary>
    ReadOnly Property ModuleInterfaceClass() As String


    Function MeasureReadBias() As Double
    Sub Dispose()
    Sub Initialize2(ByRef application As Object)
    Sub PowerDown()
    Sub PowerUp()
    Sub PreampABHV(ByVal mode As Boolean)
    ''' <summary>
    ''' StressParam and IsValidParam are both ByRef, so an implementation can rewrite the parameter
    ''' string and report validity back in the caller's variables.
    ''' </summary>
    Sub ValidateStressParam(ByVal EventID As Short, ByRef StressParam As String, ByRef IsValidParam As Boolean)
    Sub RunStress(ByVal mode As Short, ByVal EventID As Short, ByRef StressParam As String)
    Sub SetSoftwareBECtrl(ByVal data As Short)

    ''' <summary>
    ''' Late-bound Object collections serve COM callers; the NET members below give typed access to
    ''' .NET callers.
    ''' </summary>
    Property ColSystemTests() As Object
    Property colHdTests() As Object
    Sub PreampControlEvent(ByVal EventStr As String, ByRef xarr As Object, ByRef nothingParam As Object)
    ''' <summary>
    ''' Generic Dictionary and DataTable members are hidden from COM, which cannot expose generic
    ''' types.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Property ColSystemTestsNET() As Collections.Generic.Dictionary(Of String, iPreampTest)
    <System.Runtime.InteropServices.ComVisible(False)> _
    Property colHdTestsNET() As Collections.Generic.Dictionary(Of String, iPreampTest)
    <System.Runtime.InteropServices.ComVisible(False)> _
    Sub PreampControlEventNET(ByVal EventStr As String, ByRef xarr As DataTable)

End Interface
