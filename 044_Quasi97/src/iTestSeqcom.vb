' Declares the COM contract for a test in a sequence. A dual interface exposes pre-test limits,
' cycle count, result collections, production-monitor registration and late-bound calls by
' procedure name. A dispatch-only interface fixes the DispIds of callbacks raised around running,
' grading and production completion.
Imports System.Runtime.InteropServices

<ComVisible(True)> <Guid("111D4E0C-7EFC-44D7-92C0-F32431A0F001")> <InterfaceType(ComInterfaceType.InterfaceIsDual)> _
Public Interface iTestSeqCom
    Property PreTestEna() As Boolean
    Property MaxRes() As Single
    Property MinRes() As Single
    Property PreTestAtBias() As Single
    Property Cycles() As Short
    Property StartOverProductionTest() As Boolean
    ''' <summary>
    ''' One call both registers and unregisters, chosen by doregister; the callback is a late-bound
    ''' Object passed ByRef.
    ''' </summary>
    Sub RegisterProductionMonitor(ByVal doregister As Boolean, ByVal GaugeName As String, ByVal gaugeUpdateFreq As Integer, ByRef CallBackPTR As Object, Optional ByVal OwnerName As String = "")
    Sub LogCSVRawDataInProduction()

    Property LastcolResults() As clsCollection

    Property lastInfo() As Object

    ReadOnly Property TestID() As String
    ReadOnly Property colResultNames() As clsCollection
    ReadOnly Property colResults() As clsCollection
    Sub ExportColResults()
    ReadOnly Property Info() As Object
    ReadOnly Property TestForm() As Object
    ''' <summary>
    ''' Invokes a member by name with an Object argument array, returning the result as Object.
    ''' </summary>
    Function CallByNameNET(ByVal procName As String, ByVal usecalltype As Integer, ByVal args() As Object) As Object
    Sub RunTest()
End Interface

<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> <Guid("9C08B7B1-1700-4503-95C6-684D247A5D8C")> <ComVisible(True)> _
Public Interface iTestSeqComEvents
    <DispId(1)> Sub DisplayResultsInitiate()
    <DispId(2)> Sub RunTestInitiate()
    <DispId(3)> Sub RunTestTerminate()
    ''' <summary>
    ''' state is ByRef, so a sink can change it; FailureThresholdFlag passes state the same way.
    ''' </summary>
    <DispId(4)> Sub ValidateHeadNew(ByRef state As Integer, ByVal RES As Single)
    <DispId(5)> Sub ProductionFormKeyDown(ByVal KeyCode As Integer, ByVal Shift As Integer)
    <DispId(6)> Sub FailureThresholdFlag(ByRef state As Integer)
    <DispId(7)> Sub GetGradePerPartInitiate(ByVal GradeID As String)
    <DispId(8)> Sub GetGradePerPartTerminate(ByVal GradeID As String)
    <DispId(9)> Sub GradeHeadInitiate(ByVal GradeHead As String)
    <DispId(10)> Sub GradeHeadTerminate(ByVal GradeHead As String)
    <DispId(11)> Sub ProductionTestComplete()
    <DispId(12)> Sub RetestNeeded(ByVal Head As Integer, ByVal TestID As String, ByVal Cancel As Boolean)
    <DispId(13)> Sub RerunSliderNeeded(ByVal DoRerun As Integer)
End Interface
