Imports Quasi97.QuasiCls
Imports Quasi97.clsQSTTestNET
Imports System.Runtime.InteropServices
''' <summary>
''' Legacy class used in the ListView-based Test Sequencer
''' </summary>
''' <remarks></remarks>
<Guid("DC356033-6098-46EF-92F8-909880EF6D1C"), _
ClassInterface(ClassInterfaceType.AutoDispatch), _
ComSourceInterfaces(GetType(iTestSeqComEvents)), _
ComDefaultInterface(GetType(iTestSeqCom)), _
ComVisible(True)>
Public Class TestSequencer
    Inherits clsLegacyInterface
Implements iTestSeqCom


#Region " .NET Events from TestObjNet "

    ''' <summary>
    ''' Signals that new results are available to be displayed
    ''' </summary>
    ''' <remarks></remarks>
    Public Event DisplayResultsInitiate As MethodInvoker

    ''' <summary>
    ''' Signals that a Test Sequence is about to be run
    ''' </summary>
    ''' <remarks></remarks>
    Public Event RunTestInitiate As MethodInvoker

    ''' <summary>
    ''' Signals that a Test Sequence has finished running
    ''' </summary>
    ''' <remarks></remarks>
    Public Event RunTestTerminate As MethodInvoker

    ''' <summary>
    ''' Signals that a Head is about to be validated for the Test Sequence
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ValidateHeadNew As onValidateHead

    ''' <summary>
    ''' Passes this form KeyDown event through to the caller
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ProductionFormKeyDown As onKeyDown

    ''' <summary>
    ''' Enables Test Sequence to terminate early and calls for a Retest w/reduced failure threshold
    ''' </summary>
    ''' <remarks></remarks>
    Public Event FailureThresholdFlag As onFAilThr

    ''' <summary>
    ''' Signals the Test Sequencer that the caller needs to ask the end user for the part grading 
    ''' ID to assign to the device under test.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event GetGradePerPartInitiate As onGrading

    ''' <summary>
    ''' Signals the Test Sequencer that a Grading subroutine has completed its part-grading sequence.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event GetGradePerPartTerminate As onGrading

    ''' <summary>
    ''' Signals the Test Sequencer that the caller needs to ask the end user for the head grading 
    ''' ID to assign to a particular head on this probe card.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event GradeHeadInitiate As onGrading

    ''' <summary>
    ''' Signals the Test Sequencer that the caller has completed querying the operator for 
    ''' head grading information.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event GradeHeadTerminate As onGrading

    ''' <summary>
    ''' Signals the caller of this object that the test sequence is complete.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ProductionTestComplete As MethodInvoker

    ''' <summary>
    ''' Displays the Retest Dialog without asking the end user if they really want to do a retest
    ''' </summary>
    ''' <remarks></remarks>
    Public Event RetestNeeded As onRetestNeeded

    ''' <summary>
    ''' Asks whether the current test needs to be rerun during production testing
    ''' </summary>
    ''' <remarks></remarks>
    Public Event RerunSliderNeeded As onFAilThr

#End Region

#Region " Delegates "

    ''' <summary>
    ''' The delegates are hidden from COM; COM clients receive these events through
    ''' iTestSeqComEvents.
    ''' </summary>
    <ComVisible(False)> _
    Public Delegate Sub onFAilThr(ByRef cnt As Short)

    <ComVisible(False)> _
    Public Delegate Sub onGrading(ByRef grID As String)

    <ComVisible(False)> _
    Public Delegate Sub onIntParam(ByVal state As Short)

    <ComVisible(False)> _
    Public Delegate Sub onKeyDown(ByVal KeyCode As Integer, ByVal Shift As Integer)

    <ComVisible(False)> _
    Public Delegate Sub onRetestNeeded(ByVal Head As Integer, ByVal TestID As String, ByVal Cancel As Boolean)

    <ComVisible(False)> _
    Public Delegate Sub onValidateHead(ByRef state As Integer, ByVal RES As Single)

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Handlers are attached only if TestSeq exists at construction. If it is Nothing, none of this
    ''' class's events ever fire, even if TestSeq is set later.
    ''' </summary>
    Public Sub New()
        ' Gives the base class the same sequencer object that the members below read and forward
        ' to.
        TestObjNet = TestSeq
        If TestSeq IsNot Nothing Then
            AddHandler TestSeq.NewResultsAvailable, AddressOf TestSequencer_NewResultsAvail
            AddHandler TestSeq.FailureThresholdFlag, AddressOf TestSequencer_FailureThresholdFlag
            AddHandler TestSeq.GetGradePerPartInitiate, AddressOf TestSequencer_GetGradePerPartInitiate
            AddHandler TestSeq.GetGradePerPartTerminate, AddressOf TestSequencer_GetGradePerPartTerminate
            AddHandler TestSeq.GradeHeadInitiate, AddressOf TestSequencer_GradeHeadInitiate
            AddHandler TestSeq.GradeHeadTerminate, AddressOf TestSequencer_GradeHeadTerminate
            AddHandler TestSeq.ProductionFormKeyDown, AddressOf TestSequencer_ProductionFormKeyDown
            AddHandler TestSeq.ProductionTestComplete, AddressOf TestSequencer_ProductionTestComplete
            AddHandler TestSeq.RetestNeeded, AddressOf TestSequencer_RetestNeeded
            AddHandler TestSeq.RerunSliderNeeded, AddressOf TestSequencer_RerunSliderNeeded
            AddHandler TestSeq.RunTestTerminate, AddressOf TestSequencer_RunTestTerminate
            AddHandler TestSeq.RunTestInitiate, AddressOf TestSequencer_RunTestInitiate
            AddHandler TestSeq.ValidateHeadNew, AddressOf TestSequencer_ValidateHeadNew
        End If
    End Sub

#End Region

#Region " .NET Properties from clsQSTSumTestM "

    ''' <summary>
    ''' The properties here read TestSeq without a null check, so they require it to be set.
    ''' RegisterProductionMonitor is the exception and does nothing when it is Nothing.
    ''' </summary>
    Public Property StartOverProductionTest() As Boolean Implements iTestSeqCom.StartOverProductionTest
        Get
            Return TestSeq.StartOverProductionTest
        End Get
        Set(ByVal Value As Boolean)
            TestSeq.StartOverProductionTest = Value
        End Set
    End Property

#End Region

#Region " .NET Methods from clsQSTSumTestM "

    ''' <summary>
    ''' Registers a method outside of the software to receive a periodic update from the 
    ''' Gauge object and display that information on a frequency pre-determined by the caller.
    ''' The caller will Cast the result back into the proper gauge type for use.
    ''' </summary>
    ''' <param name="doregister">TRUE to register the specified gauge and delegate within that method, False to unregister that all gauges for that owner.</param>
    ''' <param name="GaugeName">Name of the property within this subroutine that points to the Gauge object of interest.</param>
    ''' <param name="gaugeUpdateFreq">Number of development cycles between calls to the caller's delegated procedure.</param>
    ''' <param name="CallBackPTR">A pointer to the Caller's SetValue implementation of the Gauge update procedure.</param>
    ''' <param name="OwnerName">Identifier of the Owning method response; usually ME.Name</param>
    ''' <remarks></remarks>
    Public Overloads Sub RegisterProductionMonitor( _
                                     ByVal doregister As Boolean, _
                                     ByVal GaugeName As String, _
                                     ByVal gaugeUpdateFreq As Integer, _
                                     ByRef CallBackPTR As Object, _
                                     Optional ByVal OwnerName As String = "") Implements iTestSeqCom.RegisterProductionMonitor
        ' Without a sequencer the registration or unregistration is skipped, and the caller gets
        ' no error.
        If TestSeq IsNot Nothing Then
            TestSeq.RegisterProductionMonitor(doregister, GaugeName, gaugeUpdateFreq, CallBackPTR, OwnerName)
        End If
    End Sub

#End Region

#Region " Collection variables formerly in clsSumTestM "

    Public Property PreTestEna() As Boolean Implements iTestSeqCom.PreTestEna
        Get
            Return TestSeq.PreTestEna
        End Get
        Set(ByVal value As Boolean)
            TestSeq.PreTestEna = value
        End Set
    End Property

    Public Property MaxRes() As Single Implements iTestSeqCom.MaxRes
        Get
            Return TestSeq.MaxRes
        End Get
        Set(ByVal value As Single)
            TestSeq.MaxRes = value
        End Set
    End Property

    Public Property MinRes() As Single Implements iTestSeqCom.MinRes
        Get
            Return TestSeq.MinRes
        End Get
        Set(ByVal value As Single)
            TestSeq.MinRes = value
        End Set
    End Property

    Public Property PreTestAtBias() As Single Implements iTestSeqCom.PreTestAtBias
        Get
            Return TestSeq.PreTestAtBias
        End Get
        Set(ByVal value As Single)
            TestSeq.PreTestAtBias = value
        End Set
    End Property

    Public Property Cycles() As Int16 Implements iTestSeqCom.Cycles
        Get
            ' CShort throws OverflowException if the sequencer's cycle count falls outside -32768
            ' to 32767.
            Return CShort(TestSeq.Cycles)
        End Get
        Set(ByVal value As Int16)
            TestSeq.Cycles = value
        End Set
    End Property

#End Region

#Region " Public Methods formerly in clsSumTestM "

    Public Sub LogCSVRawDataInProduction() Implements iTestSeqCom.LogCSVRawDataInProduction

        ' Hands the current sequencer to the logger. TestSeq is not checked for Nothing here.
        Quasi.LogCSVRawDataInProduction(TestSeq)

    End Sub

#End Region

#Region " iTestSeqCom pass-through members "

    ''' <summary>
    ''' These members only forward to clsLegacyInterface. They are redeclared so that each can carry
    ''' an Implements clause for iTestSeqCom.
    ''' </summary>
    Public Function CallByNameNET(ByVal procName As String, ByVal usecalltype As Integer, ByVal args() As Object) As Object Implements iTestSeqCom.CallByNameNET
        Return MyBase.CallByNameNET(procName, usecalltype, args)
    End Function

    Public ReadOnly Property colResultNames() As clsCollection Implements iTestSeqCom.colResultNames
        Get
            Return MyBase.colResultNames
        End Get
    End Property

    Public ReadOnly Property colResults() As clsCollection Implements iTestSeqCom.colResults
        Get
            Return MyBase.colResults
        End Get
    End Property

    Public Sub ExportColResults() Implements iTestSeqCom.ExportColResults
        MyBase.ExportColResults()
    End Sub

    Public ReadOnly Property Info() As Object Implements iTestSeqCom.Info
        Get
            Return MyBase.Info
        End Get
    End Property

    Public Property LastcolResults() As clsCollection Implements iTestSeqCom.LastcolResults
        Get
            Return MyBase.LastcolResults
        End Get
        Set(ByVal value As clsCollection)
            MyBase.LastcolResults = value
        End Set
    End Property

    Public Property lastInfo() As Object Implements iTestSeqCom.lastInfo
        Get
            Return MyBase.lastInfo
        End Get
        Set(ByVal value As Object)
            MyBase.lastInfo = value
        End Set
    End Property

    Public Sub RunTest() Implements iTestSeqCom.RunTest
        MyBase.RunTest()
    End Sub

    Public ReadOnly Property TestForm() As Object Implements iTestSeqCom.TestForm
        Get
            Return MyBase.TestForm
        End Get
    End Property

    Public ReadOnly Property TestID() As String Implements iTestSeqCom.TestID
        Get
            Return MyBase.TestID
        End Get
    End Property

#End Region

#Region " -Private Members- "

    Private Sub TestSequencer_NewResultsAvail(ByVal rsList() As Integer)
        ' While an abort is in progress the results notification is dropped. rsList is never
        ' passed on, so subscribers get no list of which results changed.
        If Quasi.AbortTest Then Return
        RaiseEvent DisplayResultsInitiate()
    End Sub

    ''' <summary>
    ''' state is passed on ByRef, so a count a subscriber assigns flows back to the sequencer's own
    ''' ByRef argument.
    ''' </summary>
    Private Sub TestSequencer_FailureThresholdFlag(ByRef state As Short)
        RaiseEvent FailureThresholdFlag(state)
    End Sub

    ''' <summary>
    ''' A grade ID a subscriber writes into GradeID returns to the sequencer through the ByRef
    ''' chain. With no subscribers it comes back unchanged.
    ''' </summary>
    Private Sub TestSequencer_GetGradePerPartInitiate(ByRef GradeID As String)
        RaiseEvent GetGradePerPartInitiate(GradeID)
    End Sub

    Private Sub TestSequencer_GetGradePerPartTerminate(ByRef GradeID As String)
        RaiseEvent GetGradePerPartTerminate(GradeID)
    End Sub

    Private Sub TestSequencer_GradeHeadInitiate(ByRef GradeHead As String)
        RaiseEvent GradeHeadInitiate(GradeHead)
    End Sub

    Private Sub TestSequencer_GradeHeadTerminate(ByRef GradeHead As String)
        RaiseEvent GradeHeadTerminate(GradeHead)
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are widened from Short to Integer for subscribers.
    ''' </summary>
    Private Sub TestSequencer_ProductionFormKeyDown(ByVal KeyCode As Short, ByVal Shift As Short)
        RaiseEvent ProductionFormKeyDown(KeyCode, Shift)
    End Sub

    Private Sub TestSequencer_ProductionTestComplete()
        RaiseEvent ProductionTestComplete()
    End Sub

    ''' <summary>
    ''' DoRerun is passed on ByRef, so a subscriber's answer flows back to the sequencer.
    ''' </summary>
    Private Sub TestSequencer_RerunSliderNeeded(ByRef DoRerun As Short)
        RaiseEvent RerunSliderNeeded(DoRerun)
    End Sub

    ''' <summary>
    ''' Cancel goes to subscribers by value, so a subscriber that sets it does not change what the
    ''' sequencer sees. Head is widened from Short to Integer.
    ''' </summary>
    Private Sub TestSequencer_RetestNeeded(ByVal Head As Short, ByVal TestID As String, ByRef Cancel As Boolean)
        RaiseEvent RetestNeeded(Head, TestID, Cancel)
    End Sub

    Private Sub TestSequencer_RunTestInitiate()
        RaiseEvent RunTestInitiate()
    End Sub

    Private Sub TestSequencer_RunTestTerminate()
        RaiseEvent RunTestTerminate()
    End Sub

    ''' <summary>
    ''' state arrives as Short, but subscribers receive it ByRef as Integer. It is widened on the
    ''' way out and narrowed back to Short on return, so a subscriber value outside the Short range
    ''' raises OverflowException. RES goes to subscribers by value, so their changes to it do not
    ''' reach the sequencer.
    ''' </summary>
    Private Sub TestSequencer_ValidateHeadNew(ByRef state As Short, ByRef RES As Single)
        RaiseEvent ValidateHeadNew(state, RES)
    End Sub
#End Region


End Class
