' Runs a production sequence of other tests over every selected head and up to two fixture sites.
' For each head it merges the tests' statistics, parameters, raw data and grades into one result,
' then grades, logs and displays it. RunTest repeats cycles and calls RunIterateThroughHeads,
' which walks the head list at each site. That calls RunAllTestsOnDevice for one head or a
' dual-channel pair, and RunSingleTestItem runs one test and copies its output into CurResult.
' Per-head state in HeadStates, indexed like ListOfHeads, carries the grade tally and adaptive
' variables from site 0 to site 1; the formula parser AWK evaluates custom variables and formulas
' after all tests on a head. RestoreParameters and StoreParameters load and rewrite the sequencer
' tables through an OleDb connection.
Imports System.Data.OleDb
Imports muParserNET2
Imports DorsaRen
Imports x12core
Imports System.Runtime.InteropServices


Partial Public Class clsTestSeqNET
    Inherits clsQSTTestNET

    ''' <summary>
    ''' Label passed with every ExceptionHandler call in this class so errors name the sequencer.
    ''' </summary>
    Private Const ErrModID As String = "TestSequencer: "

    ''' <summary>
    ''' State for one ListOfHeads position, kept across both sites of a cycle: head number, whether
    ''' it passed validation, the grade tally SynchGrades merges into, accumulated test time, and
    ''' snapshots of adaptive and dependency variables. Being a Structure, it is changed through the
    ''' HeadStates array element, as RunAllTestsOnDevice does; a copied value would lose its
    ''' changes.
    ''' </summary>
    Private Structure HeadState
        Public hsHeadNumber As Short
        Public hsRunFlag As Boolean
        Public hsGradeAssist As ResultNet
        Public hsTimerOffset As Single
        Public hsAdaptiveVars As List(Of Object)
        Public hsDependencyVars As List(Of Object)
        ''' <summary>
        ''' Gives both snapshot lists new instances and zeroes the time offset, so values from an
        ''' earlier cycle are dropped; hsRunFlag is left for the caller to set right after.
        ''' </summary>
        Public Sub Initialize(ByVal Hnum As Short, ByRef GradeAssis As ResultNet)
            hsAdaptiveVars = New List(Of Object)
            hsDependencyVars = New List(Of Object)
            hsHeadNumber = Hnum
            hsGradeAssist = GradeAssis
            hsTimerOffset = 0

        End Sub
    End Structure

    ''' <summary>
    ''' Names of the tables that RestoreParameters and StoreParameters read and rewrite.
    ''' </summary>
    Private Const DBTable As String = "TestSequencer"
    Private Const DBCustRes As String = "TestSequencerCustomRes"
    Private Const DBVars As String = "TestSequencerVariables"
    Private Const DBtests As String = "TestSequencerTests"
    Private Const DBDisplay As String = "TestSequencerDisplay"
    Public Const NumberOfSetupsRun As Short = 1S

    ''' <summary>
    ''' Built by SetDBase but left closed; RestoreParameters and StoreParameters open it and close
    ''' it in their Finally blocks. Nothing means no database, and both then do nothing.
    ''' </summary>
    Private dbPTR As OleDbConnection

    Private Const SubResults As Boolean = True

    ''' <summary>
    ''' Number of times RunTest repeats the whole head list; the Cycles setter keeps it in 1..10000,
    ''' while RestoreParameters writes it straight from the database.
    ''' </summary>
    Private _Cycles As Short = 1S
    Private _TestStartTime As Date

    ''' <summary>
    ''' Run order of heads, rebuilt by GenerateListOfHeads at each pass; an entry with HDNum -1 is
    ''' the static head. An index into this list is also the index into HeadStates.
    ''' </summary>
    Private ListOfHeads As New List(Of listOfHeadsItem)
    ''' <summary>
    ''' Last pretest resistance per channel, index 0 or 1, written by ValidateHd and logged by
    ''' RunAllTestsOnDevice when PreTestEna is set.
    ''' </summary>
    Private PretestHeadResistance(1) As Single
    ''' <summary>
    ''' Grown with ReDim Preserve by RunAllTestsOnDevice to NumOfHeads entries and cut back to one
    ''' entry by PostRunTest.
    ''' </summary>
    Private HeadStates() As HeadState
    Private AWK As Parser 'the formula parser
    ''' <summary>
    ''' True while the first real head of a cycle, or the first after the static head, is under
    ''' test. EarlyPartFailure does not stop that head early unless SelectLoggedResults is set, and
    ''' FillInTheBlanks takes that head's result names as the template for later heads.
    ''' </summary>
    Private FirstHeadRunning As Boolean = False


    ''' <summary>
    ''' One run-list entry filled from a row of OptParams.hdSelect: head number, enable flag,
    ''' whether it is the second channel of a dual pair, and the channel slot StoreAdaptiveVarsState
    ''' reads.
    ''' </summary>
    Private Structure listOfHeadsItem
        Public HDNum As Short
        Public Enable As Boolean
        Public dualchan As Boolean
        Public ChanNum As Byte

    End Structure

    ''' <summary>
    ''' Displayed gauge values, one per ProductionDisplayControlArr entry in the same order;
    ''' RebindProdDisplayArray rebuilds it and DoProductionDisplay writes GaugeValue at a gauge's
    ''' display index.
    ''' </summary>
    Public ProductionMonitors As New List(Of ProdDisplayItem)
    Public ProductionDisplayControlArr As New List(Of ProdDisplayCTRL)
    ''' <summary>
    ''' Formulas evaluated by ExeCustomFormula in list order, so a formula can use a variable fed by
    ''' an earlier custom result; CustomVariables are the named inputs, each bound to a test
    ''' statistic or a constant.
    ''' </summary>
    Public CustomResults As New List(Of CustResItem)
    Public CustomVariables As New List(Of CustVarItem)
    ''' <summary>
    ''' Site 0 tests in run order; AltTestSequence holds the second site's tests, run only when
    ''' OptParams.SecondTestSite is set.
    ''' </summary>
    Public TestSequence As New List(Of TestSeqItem)
    Public AltTestSequence As New List(Of TestSeqItem)
    ''' <summary>
    ''' Count of ListOfHeads, set by GenerateListOfHeads; it keeps its old value when no head is
    ''' selected.
    ''' </summary>
    Public NumOfHeads As Short
    ''' <summary>
    ''' Cleared at the start of each pass by RunIterateThroughHeads; when set during a device run
    ''' the pass ends and RunTest runs the head list again within the same cycle.
    ''' </summary>
    Public StartOverProductionTest As Boolean

    ''' <summary>
    ''' When set, a variable whose result is not found is not given to the parser, and a formula
    ''' that then cannot be evaluated adds no result.
    ''' </summary>
    Public CustomResOmitNoMatch As Boolean
    Public IgnoreErrors As Boolean


    ''' <summary>
    ''' The result the current head is filling: RunSingleTestItem copies test output into it and
    ''' GradeHead writes the grade lists into it.
    ''' </summary>
    Public CurResult As ResultNet  'Result item
    ''' <summary>
    ''' Grades of every test on every head of the run, appended by SynchGrades through CopyGrades or
    ''' CopyGradesNET and emptied by ClearResults.
    ''' </summary>
    Public GradeSummary As New List(Of TestGradeType)
    ''' <summary>
    ''' Gauges registered by other objects; eProdDisplayIDX links each to a ProductionMonitors slot,
    ''' or is 1000 when the gauge is not displayed.
    ''' </summary>
    Public GaugesAvailable As New List(Of AvailGaugeItem)

    ''' <summary>
    ''' Bit flags: DoProductionDisplay refreshes a gauge when the trigger it is given shares a bit
    ''' with the gauge's eUpdateFreq, and the minute and hour bits also fire on elapsed time.
    ''' </summary>
    Public Enum GaugeUpdateFreqE As Short
        everyhd = 1
        everycycle = 2
        everystart = 4
        everyminute = 8
        everyhour = 16
        ' All triggers at once: every gauge on the display is refreshed.
        OnActivate = everyhd Or everycycle Or everystart Or everyminute Or everyhour
    End Enum

    ''' <summary>
    ''' Values that ValidateHd and its event handlers leave in state; RunAllTestsOnDevice runs the
    ''' tests only on a GOOD head.
    ''' </summary>
    Public Enum HeadValidState As Byte
        GOOD = 0
        BAD = 1
        SKIPPED = 2
    End Enum

#Region "events"

    Public Event InitTestForms()
    Public Event RunTestInitiate()
    Public Event RunTestTerminate()
    ''' <summary>
    ''' Handlers receive state and resistance ByRef and can change the state ValidateHd hands back.
    ''' </summary>
    Public Event ValidateHeadNew(ByRef state As Short, ByRef RES As Single)
    Public Event ProductionFormKeyDown(ByVal KeyCode As Short, ByVal Shift As Short)
    Public Event FailureThresholdFlag(ByRef state As Short)
    Public Event GetGradePerPartInitiate(ByRef GradeID As String)
    Public Event GetGradePerPartTerminate(ByRef GradeID As String)
    Public Event GradeHeadInitiate(ByRef GradeHead As String)
    Public Event GradeHeadTerminate(ByRef GradeHead As String)
    Public Event ProductionTestComplete()
    ''' <summary>
    ''' A handler that sets Cancel stops Check_For_Retest from running the test again.
    ''' </summary>
    Public Event RetestNeeded(ByVal Head As Short, ByVal TestID As String, ByRef Cancel As Boolean)
    ''' <summary>
    ''' A handler that leaves DoRerun non-zero makes RunIterateThroughHeads run the same device
    ''' again.
    ''' </summary>
    Public Event RerunSliderNeeded(ByRef DoRerun As Short)
    Public Event ShowGrading(ByVal lasthead As Boolean, ByVal HSAIntGrade As Short)
    Public Event RefreshProductionDisplay()
    Public Event ParamsChanged()
    Public Event NewPlotAvailable(ByVal tKey As String, ByVal img As Image)
    Public Event StartingNextTest(ByVal Seq As Short, ByVal TestNum As Short)

    Public Delegate Sub dNewPlot(ByVal tkey As String, ByVal img As Image)
    Public Delegate Sub dShowGrading(ByVal lasthead As Boolean, ByVal HSAIntGrade As Short)

#End Region

    ''' <summary>
    ''' Starts with the first three tests of the legacy test list enabled at site 0, so the sequence
    ''' is not empty before RestoreParameters loads the stored one.
    ''' </summary>
    Public Sub New()
        UserName = "1"
        Setup = 1
        AWK = modParser.InitParser() 'initialize the formula parser
        TestSequence.Add(New TestSeqItem() With {.TestKey = Quasi.TestListLegacy.Keys(0), .Enable = True, .RetestOnFail = False})
        TestSequence.Add(New TestSeqItem() With {.TestKey = Quasi.TestListLegacy.Keys(1), .Enable = True, .RetestOnFail = False})
        TestSequence.Add(New TestSeqItem() With {.TestKey = Quasi.TestListLegacy.Keys(2), .Enable = True, .RetestOnFail = False})
    End Sub

    ''' <summary>
    ''' merges the grading of a test into the master result
    ''' </summary>
    Private Sub SynchGrades(ByRef MasterRslt As ResultNet, ByRef FromTestKey As String, Optional ByVal DoReset As Boolean = False, Optional ByVal RSLTIdx As Short = 1S)
        ' With DoReset the tally restarts: PASSLIST gets the index of every enabled grade in
        ' GradeParams.GradeList, and FAILLIST, Grades and FailCode are emptied. Otherwise one
        ' result of the named test is merged in: each grade it failed moves from PASSLIST to
        ' FAILLIST without duplicates, its FailCode is ORed in and its grade rows are appended to
        ' the tally and GradeSummary. Example: PASSLIST {0,1,3} and a test failing grade 1 give
        ' PASSLIST {0,3} and FAILLIST {1}.
        Try
            Dim i As Short
            Dim h As Short
            Dim j As Short
            Dim StaticCapable As Boolean
            Dim tw As TestShell

            If DoReset Then
                MasterRslt.PASSLIST.Clear()
                MasterRslt.FAILLIST.Clear()
                For h = 0 To GradeParams.GradeList.Count - 1
                    If GradeParams.GradeList(h).Enable Then
                        MasterRslt.PASSLIST.Add(h)
                    End If
                Next
                MasterRslt.Grades.Clear()
                MasterRslt.FailCode = 0
            Else
                ' Pass and fail lists change only for a real head or for a test able to run on the
                ' static head, so a non-static test met on head -1 fails no grade here.
                StaticCapable = (Quasi.TestListLegacy(FromTestKey).FeatureVector And TestFeatures.StaticHeadCapable) <> 0
                tw = Quasi.TestListLegacy(FromTestKey)
                If tw.NETOBJ Then
                    ' RSLTIdx is 1-based for both kinds of test; .NET tests keep results in a
                    ' 0-based list, so it is shifted here, while legacy collections use it as is.
                    ' With the default 1, both read the first result.
                    RSLTIdx = RSLTIdx - 1S
                    Dim testptr As clsQSTTestNET = DirectCast(tw.TestPtr, clsQSTTestNET)
                    If testptr.colResults.Count > 0 And RSLTIdx < testptr.colResults.Count Then
                        Dim rsltNet As ResultNet = testptr.colResults(RSLTIdx)
                        If Quasi.CurrentHead > -1 Or StaticCapable Then
                            For j = 0 To rsltNet.FAILLIST.Count - 1
                                Dim failedGrade As Short = rsltNet.FAILLIST(j)
                                If MasterRslt.PASSLIST.Contains(failedGrade) Then
                                    MasterRslt.PASSLIST.Remove(failedGrade)
                                End If
                                If Not MasterRslt.FAILLIST.Contains(failedGrade) Then
                                    MasterRslt.FAILLIST.Add(failedGrade)
                                End If
                            Next
                            MasterRslt.FailCode = MasterRslt.FailCode Or rsltNet.FailCode
                        End If
                        CopyGradesNET(FromTestKey, rsltNet.Grades, MasterRslt.Grades)
                        CopyGradesNET(FromTestKey, rsltNet.Grades, GradeSummary)
                    ElseIf Quasi.CurrentHead > -1 Or StaticCapable Then
                        'no results, so every grade fails
                        For i = 0 To MasterRslt.PASSLIST.Count - 1
                            MasterRslt.FAILLIST.Add(MasterRslt.PASSLIST(i))
                        Next
                        MasterRslt.PASSLIST.Clear()
                    End If
                Else
                    Dim legacyPtr As Object = tw.TestPtr
                    If (legacyPtr.colResults.count > 0) And (RSLTIdx <= legacyPtr.colResults.count) Then
                        Dim rsltOld As Result = legacyPtr.colResults.item(RSLTIdx)
                        If Quasi.CurrentHead > -1 Or StaticCapable Then
                            ' Legacy grade lists are 1-based collections, hence 1 To Count and the
                            ' CShort conversion of each entry.
                            For j = 1 To rsltOld.FAILLIST.Count()
                                Dim failedGrade As Short = CShort(rsltOld.FAILLIST(j))
                                If MasterRslt.PASSLIST.Contains(failedGrade) Then
                                    MasterRslt.PASSLIST.Remove(failedGrade)
                                End If
                                If Not MasterRslt.FAILLIST.Contains(failedGrade) Then
                                    MasterRslt.FAILLIST.Add(failedGrade)
                                End If
                            Next
                            MasterRslt.FailCode = MasterRslt.FailCode Or rsltOld.FailCode
                        End If
                        CopyGrades(FromTestKey, rsltOld.Grades, MasterRslt.Grades)
                        CopyGrades(FromTestKey, rsltOld.Grades, GradeSummary)
                    ElseIf Quasi.CurrentHead > -1 Or StaticCapable Then
                        For i = 0 To MasterRslt.PASSLIST.Count - 1
                            MasterRslt.FAILLIST.Add(MasterRslt.PASSLIST(i))
                        Next
                        MasterRslt.PASSLIST.Clear()
                    End If
                End If
            End If

        Catch ex As Exception
            ExceptionHandler("SynchGrades", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' A gauge name already registered is not added again: a register call for it returns at once
    ''' and an unregister call removes it. A new gauge starts with the zero OLE date as its last
    ''' update, so its first minute or hour check in DoProductionDisplay fires immediately.
    ''' </summary>
    Public Sub RegisterProductionMonitor(ByVal doregister As Boolean, ByVal GaugeName As String, _
                                      ByVal gaugeUpdateFreq As Integer, ByRef CallBackPTR As Object, Optional ByVal OwnerName As String = "")

        Try
            Dim idx As Short
            If GaugesAvailable.Count > 0 Then
                idx = CShort(GaugesAvailable.FindIndex(Function(o As AvailGaugeItem) o.eGaugeName = GaugeName))
                If idx >= 0 Then
                    If doregister = False Then
                        GaugesAvailable.RemoveAt(idx)
                    End If
                    Exit Sub
                End If
            Else
                If doregister = False Then
                    Exit Sub
                End If
            End If

            Dim itemA As New AvailGaugeItem
            itemA.eOwnerName = OwnerName
            itemA.eGaugeName = GaugeName
            itemA.eUpdateFreq = gaugeUpdateFreq
            itemA.eCallBackPTR = CallBackPTR
            itemA.eLastUpdate = DateTime.FromOADate(0)
            ' The item is a class, so setting eProdDisplayIDX after adding it still changes the
            ' stored entry. The index ties the gauge to the display control with the matching
            ' CallName; 1000 marks it as not shown, and DoProductionDisplay stops at the first
            ' such gauge after sorting.
            GaugesAvailable.Add(itemA)
            Dim displayIDX As Short = -1
            displayIDX = CShort(ProductionDisplayControlArr.FindIndex(Function(o As ProdDisplayCTRL) o.CallName = GaugeName))
            If displayIDX >= 0 Then
                itemA.eProdDisplayIDX = displayIDX
            Else
                itemA.eProdDisplayIDX = 1000
            End If
        Catch ex As Exception
            ExceptionHandler("RegisterProductionMonitor", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' this code is used to copy test params when a quasi
    ''' test is copied
    ''' </summary>
    Public Sub CopyTest(ByRef Source As TestShell, ByRef dest As TestShell)

        ' Each custom variable bound to the source test gets a copy bound to the destination with
        ' "_CPY" appended, e.g. A becomes A_CPY. The For bound is read once, so the appended
        ' copies are not visited again; the new variables are saved to the database at once.
        Try
            For j As Short = 0 To CustomVariables.Count - 1
                If CustomVariables(j).TestKey = Source.Key Then
                    Dim newitem As CustVarItem
                    newitem = DirectCast(CustomVariables(j).Clone, CustVarItem)
                    newitem.TestKey = dest.Key
                    newitem.varname = newitem.varname & "_CPY"
                    CustomVariables.Add(newitem)
                End If
            Next

            StoreParameters()

        Catch ex As Exception
            ExceptionHandler("CopyTest ", ex, ErrModID)
        End Try


    End Sub

    Public Property CalibReqd As Boolean
    Public Property BeepOnTestEnd As Boolean
    Public Property PreTestAtBias As Single
    Public Property PreTestEna As Boolean
    Public Property MinRes As Single
    Public Property MaxRes As Single
    Public Property DisplayPlots As Boolean
    Public Property EarlyAbortOnFailure As Boolean
    Public Property TestPreamp As Boolean
    Public Property HSAGrade As String

    Public Overrides Property Cycles() As Integer
        Get
            Return _Cycles

        End Get
        Set(ByVal value As Integer)
            ' _Cycles is set only when ValidateItemExcep accepts the value for the range 1 to
            ' 10000.
            If ValidateItemExcep(value, 1, 10000, "Cycles") Then
                _Cycles = CShort(value)

            End If

        End Set
    End Property

    Public Overrides ReadOnly Property TestStartTime As Date
        Get
            Return _TestStartTime

        End Get

    End Property

    ''' <summary>
    ''' Names of the fixed results added to each head's result; RegisterMyResults and
    ''' RunAllTestsOnDevice use the same strings, which keeps registered names and logged rows
    ''' matching.
    ''' </summary>
    Private Class nV
        Public PreampAD As String = "Preamp AutoDetect"
        Public PretestRes As String = "PreTest Resistance (Ohm)"
        Public RetestHead As String = "Retested Head"
        Public VoltSensed As String = "Voltage Sensed on Contact (mV)"
    End Class

    Private myNV As New nV

    ''' <summary>
    ''' Also turns on TConfig.EnableCheckContact during a pass and adds the sensed-voltage result to
    ''' each head.
    ''' </summary>
    Public Property SkipOnClampActive As Boolean = False

    ''' <summary>
    ''' Rebuilds the list of result names this test can log: the fixed static results, the clamp
    ''' voltage only with SkipOnClampActive, then each custom result as a static or per-head result
    ''' by its resultStaticHead flag. RestoreParameters calls it last so the list matches the loaded
    ''' custom results.
    ''' </summary>
    Public Sub RegisterMyResults()
        colResultNames.Clear()
        RegisterResult2(myNV.PretestRes, True, True) 'register as a static result
        RegisterResult2(myNV.RetestHead, True, True) 'register as a static
        RegisterResult2(myNV.PreampAD, True, True) 'register as a static
        If Me.SkipOnClampActive Then
            RegisterResult2(myNV.VoltSensed, True, True) 'register as a static
        End If
        For i As Short = 0 To Me.CustomResults.Count - 1
            Dim stresult As Boolean = CustomResults(i).resultStaticHead
            Try
                With CustomResults(i)
                    RegisterResult2(.ResultName, stresult, (Not stresult))

                End With

            Catch ex As Exception
                ExceptionHandler("RegisterMyResults", ex, ErrModID)
            End Try
        Next

    End Sub


    ''' <summary>
    ''' One custom result: formula text, the name logged with " - Production" appended, whether it
    ''' is evaluated, and whether it belongs to the static head (-1) or to real heads.
    ''' </summary>
    Public Class CustResItem

        Public Property ResultName As String = ""
        Public Property resultformula As String = ""
        Public Property resultEnable As Boolean
        Public Property resultStaticHead As Boolean

    End Class

    ''' <summary>
    ''' A display slot: the label shown and the CallName matched against a gauge's eGaugeName.
    ''' </summary>
    Public Class ProdDisplayCTRL

        Public Property DisplayName As String = ""
        Public Property CallName As String = ""

    End Class

    Public Class ProdDisplayItem
        Public Property DisplayName As String = ""
        Public Property GaugeValue As String = ""

    End Class

    ''' <summary>
    ''' eUpdateFreq holds GaugeUpdateFreqE bits in a Single; DoProductionDisplay truncates it with
    ''' CInt, so the default 0.1 becomes 0 and matches no trigger. eCallBackPTR is late bound and
    ''' must expose CheckMonitor taking the gauge name.
    ''' </summary>
    Public Class AvailGaugeItem

        Public Property eOwnerName As String = ""
        Public Property eGaugeName As String = ""
        Public Property eUpdateFreq As Single = 0.1 'how often is the gauge value returned
        Public Property eCallBackPTR As Object
        Public Property eProdDisplayIDX As Short
        Public Property eLastUpdate As Date

    End Class

#Region "functions to validate the formula cells"

    ''' <summary>
    ''' Copies the name and the two flags onto a new ResultName and adds it to colResultNames;
    ''' RegisterMyResults passes the static flag as sysres and its opposite as headres for custom
    ''' results.
    ''' </summary>
    Private Sub RegisterResult2(ByRef name As String, ByRef sysres As Boolean, ByRef headres As Boolean)
        Dim newResult As New ResultName
        newResult.ResultID = name
        newResult.HeadResult = headres
        newResult.SystemResult = sysres

        colResultNames.Add(newResult)

    End Sub
#End Region

#Region "custom formula executes"
    ''' <summary>
    ''' Evaluates each enabled custom formula whose static flag matches the result: static formulas
    ''' on the static head (-1), the others on real heads. Variables are cleared and reloaded from
    ''' the result first, and each new result is fed back by its row index so later formulas in
    ''' CustomResults can use earlier ones. A formula the parser rejects adds its result only when
    ''' CustomResOmitNoMatch is off.
    ''' </summary>
    Private Sub ExeCustomFormula(ByRef RsltLocal As ResultNet)
        Try
            AWK.ClearVar()

            '1st fill in the "A, B, C, ...variables
            FillVariables(RsltLocal)

            Dim formula As String
            Dim OmitRslt As Boolean
            Dim retval As Double
            Dim idx As Short
            For idx = 0 To CustomResults.Count - 1
                If CustomResults(idx).resultEnable And CustomResults(idx).resultStaticHead = (RsltLocal.HeadNumber = -1) Then
                    formula = CustomResults(idx).resultformula
                    OmitRslt = False
                    Try
                        ' Lower-cased to match the lower-cased variable names that FillVariables
                        ' defines.
                        AWK.SetExpr(formula.ToLower) 'set the equation to be parsed
                        retval = AWK.Eval           'compute the value
                    Catch ex As ParserException
                        OmitRslt = True

                    End Try
                    If (OmitRslt = False) Or (CustomResOmitNoMatch = False) Then
                        ' The name ends in " - Production", the form FillVariables builds for a
                        ' variable bound to the sequencer itself, which lets a later formula read
                        ' this value.
                        Dim resultName As String = CustomResults(idx).ResultName & " - " & TestID
                        RsltLocal.AddResult2(resultName, retval, 1, True)

                        ' Rows.Find needs the name column as the table's primary key; the row just
                        ' added is fetched back to fill its other statistic columns.
                        Dim row = RsltLocal.Results.Rows.Find(resultName)
                        row(2) = row(1)  'for grading purposes
                        row(3) = row(1)
                        row(4) = 0 'NULL VALUE

                        'add the new result back to the parser as a variable
                        FillVariables(RsltLocal, RsltLocal.Results.Rows.Count - 1)

                    End If
                End If


            Next

        Catch ex As Exception
            ExceptionHandler("ExeCustomFormula ", ex, ErrModID)
        End Try

    End Sub

#End Region
#Region "Main Run Test"

    ''' <summary>
    ''' makes the list of heads to run the test on 
    ''' </summary>
    Private Sub GenerateListOfHeads()
        Dim i As Short
        Dim hdlist As List(Of DataRow)

        Try

            ' The static head (-1) goes first, and only when the tester has one and some enabled
            ' test of either site can run on it. Real heads follow sorted on column 3 of hdSelect;
            ' columns 0, 1, 4 and 5 give head number, enable, dual flag and channel. Disabled
            ' heads stay in the list and are skipped later, so list indices stay aligned with
            ' HeadStates.
            ListOfHeads.Clear()
            If TConfig.Feat.HasStaticHead Then
                Dim needStatic As Boolean = False
                For i = 0 To TestSequence.Count - 1
                    With TestSequence(i)
                        If .Enable Then
                            If Quasi.TestListLegacy(.TestKey).FeatureVector And TestFeatures.StaticHeadCapable Then
                                needStatic = True
                                Exit For
                            End If
                        End If
                    End With
                Next
                For i = 0 To AltTestSequence.Count - 1
                    With AltTestSequence(i)
                        If .Enable Then
                            If (Quasi.TestListLegacy(.TestKey).TestPtr.FeatureVector And TestFeatures.StaticHeadCapable) <> 0 Then
                                needStatic = True
                                Exit For
                            End If
                        End If
                    End With
                Next
                If needStatic Then
                    ListOfHeads.Add(New listOfHeadsItem() With {.HDNum = -1S, .Enable = True})
                End If
            End If

            hdlist = New List(Of DataRow)
            ' Upperbound(1) is the last row index, so the bound is inclusive.
            For i = 0 To OptParams.hdSelect.Upperbound(1)

                hdlist.Add(OptParams.hdSelect.Table.Rows(i))
            Next
            'order the heads by RunOrder
            hdlist.Sort(Function(a As DataRow, b As DataRow) CInt(a(3)).CompareTo(CInt(b(3))))

            For idx As Integer = 0 To hdlist.Count - 1
                Dim head As listOfHeadsItem
                head = New listOfHeadsItem
                head.HDNum = CShort(hdlist(idx)(0))   'this is the target number to test
                head.Enable = CBool(hdlist(idx)(1))
                head.dualchan = CBool(hdlist(idx)(4))
                head.ChanNum = CByte(hdlist(idx)(5))

                ListOfHeads.Add(head)

            Next
            If ListOfHeads.Count = 0 Then
                gUserMsgBox("No heads selected.", MsgBoxStyle.OkOnly, My.Application.Info.Title, 0)
                Exit Sub
            End If

            NumOfHeads = CShort(ListOfHeads.Count)

        Catch ex As Exception
            ExceptionHandler("GenerateListOfHeads", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Only sets Quasi.AbortTest; RunTest carries on to the cycle loop, which exits at its first
    ''' abort check.
    ''' </summary>
    Public Sub CheckCalibration()
        If CalibReqd Then
            If TConfig.isCalibrationOK() = False Then 'must have execalibmenu set up as requird
                gUserMsgBox("Invalid Calibration Factors. Test will be aborted.", MsgBoxStyle.Information, "Quasi 97", 0)
                Quasi.AbortTest = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reruns a test once when one of its results would end the part early. Passing ReRunEnable as
    ''' the override makes the check work even with EarlyAbortOnFailure off. A RetestNeeded handler
    ''' may cancel; otherwise the rerun happens with DualChanMode off, restores it, and sets
    ''' HeadReRanFlag to "R", which RunAllTestsOnDevice logs as the retest result. .NET results are
    ''' scanned from 0, legacy ones from 1 to NumberOfSetupsRun.
    ''' </summary>
    Private Sub Check_For_Retest(ByRef TestKey As String, ByRef HeadNumber As Short, ByRef ReRunEnable As Boolean, ByRef HeadReRanFlag As String)
        Dim doCancel As Boolean

        If ReRunEnable Then
            Dim item As TestShell
            item = Quasi.TestListLegacy(TestKey)
            'see if ANY of the runs fails
            'if so, then rerun them

            If item.NETOBJ Then
                Dim testptr As clsQSTTestNET
                testptr = DirectCast(item.TestPtr, clsQSTTestNET)

                If testptr.colResults.Count Then

                    For currun As Short = 0 To testptr.colResults.Count - 1
                        If EarlyPartFailureNET(testptr.colResults(currun), ReRunEnable) Then
                            RaiseEvent RetestNeeded(HeadNumber, TestKey, doCancel)
                            If doCancel Then Exit Sub

                            If CurHdw.DualChanMode Then
                                CurHdw.DualChanMode = False
                                item.RunTest()

                                CurHdw.DualChanMode = True
                            Else
                                item.RunTest()

                            End If
                            HeadReRanFlag = "R"
                            Exit Sub
                        End If
                    Next
                End If
            Else
                If item.TestPtr.colResults.count >= 1 Then
                    For currun As Short = 1 To item.TestPtr.NumberOfSetupsRun
                        If EarlyPartFailure(item.TestPtr.colResults(currun), ReRunEnable) Then
                            RaiseEvent RetestNeeded(HeadNumber, TestKey, doCancel)
                            If doCancel Then Exit Sub

                            If CurHdw.DualChanMode Then
                                CurHdw.DualChanMode = False
                                item.RunTest()

                                CurHdw.DualChanMode = True
                            Else
                                item.RunTest()

                            End If
                            HeadReRanFlag = "R"
                            Exit Sub
                        End If
                    Next
                End If
            End If


        End If

    End Sub

    ''' <summary>
    ''' Moves colResults(idx) to the front (SwapTo True) or back to idx (False), other entries
    ''' keeping their order. Example with [A,B,C] and idx 2: swapping gives [C,A,B]; restoring
    ''' inserts C at 3 and drops the front, giving [A,B,C]. idx 0 changes nothing. Returns the entry
    ''' found at idx before the move.
    ''' </summary>
    Private Function SwapResult(ByVal colResultIDX As Short, ByVal SwapTo As Boolean) As ResultNet
        Dim RetResult As ResultNet
        RetResult = colResults(colResultIDX)
        If colResultIDX Then
            If SwapTo Then
                colResults.Insert(0, colResults(colResultIDX)) 'insert it at the front
                colResults.RemoveAt(colResultIDX + 1) 'throw away the old one when done
            Else
                'goal is to restore the colReults(0)
                colResults.Insert(colResultIDX + 1, colResults(0)) 'store current result at idx
                colResults.RemoveAt(0) 'throw away the old bad guy

            End If
        End If
        Return RetResult
    End Function

    ''' <summary>
    ''' Sets state to 1 (BAD) for a head on a disabled channel. With pretest or preamp test on, it
    ''' measures DC resistance on the head's channel, at PreTestAtBias when non-zero, and gives BAD
    ''' outside MinRes..MaxRes and GOOD inside; e.g. limits 20 and 80 with 95 measured give BAD. The
    ''' static head is never failed on resistance. Otherwise state keeps what the caller passed in.
    ''' </summary>
    Public Sub ValidateHd(ByRef state As Short)

        ' And 1 maps the channel number onto 0 or 1, the index of the resistance array and the
        ' bias channel.
        Dim ChanIDX As Short = CurHdw.MRChannel And 1S  'the target channel to validate
        Dim OrigBias As Single

        Try
            OrigBias = CurHdw.GetReadBias(ChanIDX)

            If (TConfig.ChannelEnabled(ChanIDX) = False) Then 'discard any head on chan that is disabled
                state = 1

                'added preamp connectivity test for when testing preamps w/o heads connected
            ElseIf (PreTestEna Or TestPreamp) Then
                If PreTestAtBias <> 0 Then
                    CurHdw.SetBias(ChanIDX, PreTestAtBias)

                End If

                PretestHeadResistance(ChanIDX) = ChanMan.DCChannel.MeasureR(ChanIDX, 10, 0)
                If ((PretestHeadResistance(ChanIDX) < MinRes) Or (PretestHeadResistance(ChanIDX) > MaxRes)) And (Quasi.CurrentHead <> -1) Then
                    state = 1S
                Else
                    state = 0S
                End If
            End If

            ' Raised on every path that reaches here, including a disabled channel, so handlers
            ' see and may change the final state.
            RaiseEvent ValidateHeadNew(state, PretestHeadResistance(ChanIDX))

        Catch ex As Exception
            ExceptionHandler("ValidateHd ", ex, ErrModID)
        Finally
            ' The bias is put back in Finally so an exception during measurement does not leave
            ' the pretest bias applied.
            If CurHdw.GetReadBias(CurHdw.MRChannel) <> OrigBias Then
                CurHdw.SetBias(CurHdw.MRChannel, OrigBias)
            End If

        End Try

    End Sub

    Public Sub KeyPressed(ByRef KeyCode As Short, ByRef Shift As Short)

        RaiseEvent ProductionFormKeyDown(KeyCode, Shift)

    End Sub

    ''' <summary>
    ''' True when the key is used by either sequence or by a custom variable, whatever its enable
    ''' state, so callers know the sequencer depends on that test.
    ''' </summary>
    Public Overrides Function TestActionPending(ByRef TestUniqueKey As String) As Boolean
        Dim i As Short
        Dim ActionPending As Boolean = False

        For i = 0 To TestSequence.Count - 1
            If TestSequence(i).TestKey = TestUniqueKey Then
                ActionPending = True
                Exit For
            End If
        Next

        For i = 0 To AltTestSequence.Count - 1
            If AltTestSequence(i).TestKey = TestUniqueKey Then
                ActionPending = True
                Exit For
            End If
        Next

        For i = 0 To CustomVariables.Count - 1
            If CustomVariables(i).TestKey = TestUniqueKey Then
                ActionPending = True
                Exit For
            End If
        Next

        Return ActionPending

    End Function

    ''' <summary>
    ''' True when early stopping is on (EarlyAbortOnFailure or the override) and the result passes
    ''' no grade but fails at least one. The first head of a cycle is not stopped unless
    ''' SelectLoggedResults is set; FillInTheBlanks, which returns at once under that option,
    ''' otherwise takes that head's rows as the template for later heads.
    ''' </summary>
    Private Function EarlyPartFailure(ByVal RsltLocal As Result, ByRef EnableOverride As Boolean) As Boolean

        If (EarlyAbortOnFailure Or EnableOverride) = False Then
            Return False
        End If
        If RsltLocal.PASSLIST.Count() = 0 And (RsltLocal.FAILLIST.Count() > 0) Then
            If (FirstHeadRunning = False) Or OptParams.SelectLoggedResults Then
                Return True  'no gradeing to do on failed parts if their only head fails it test/

            End If
        End If

        Return False 'continue on with grading...

    End Function

    ''' <summary>
    ''' Same rule as EarlyPartFailure for a .NET ResultNet, whose lists are 0-based.
    ''' </summary>
    Private Function EarlyPartFailureNET(ByRef RsltLocal As ResultNet, ByRef EnableOverride As Boolean) As Boolean

        If (EarlyAbortOnFailure Or EnableOverride) = False Then
            Return False
        End If
        If RsltLocal.PASSLIST.Count = 0 And (RsltLocal.FAILLIST.Count > 0) Then
            If (FirstHeadRunning = False) Or OptParams.SelectLoggedResults Then
                Return True  'no gradeing to do on failed parts if their only head fails it test/

            End If
        End If

        Return False 'continue on with grading...

    End Function

    'takes and performs grading on the complete set of results
    Private Function GetGradePerPart(ByRef GradeID As String) As Short
        ' Grades the whole part from every head's result in colResults. Returns 0 with grading or
        ' single part ID off, -1 ("Passed") when no grade is defined, and -2 when a head passes no
        ' grade (GradeID then lists failed heads) or when every grade the first head passes is
        ' failed by some head. Otherwise it returns the first grade of the first head's PASSLIST
        ' that no head fails. Example: first head passes {2,5}, another fails {2}: 5 is returned
        ' with "Passed: " and its name.
        Dim h As Short
        Dim i As Short
        Dim j As Short
        Dim gradematched As Boolean

        If Not TConfig.Feat.SinglePartID Or Not OptParams.Grading Then 'if there is no grading or not single PartID, then no sense doing this
            Return 0

        End If

        RaiseEvent GetGradePerPartInitiate(GradeID)

        ' Empty lists on the first result mean no grade was enabled when its tally was reset.
        If (colResults(0).FAILLIST.Count = 0) And (colResults(0).PASSLIST.Count = 0) Then
            GradeID = "Passed"
            GetGradePerPart = -1
        Else
            'get the worstcase grade
            For i = 0 To colResults.Count - 1
                'check each head to see if it passed any grade
                If colResults(i).PASSLIST.Count = 0 Then 'no matter this head fails, can not continue
                    Exit For
                End If
            Next

            ' i stops below Count only when some head passed no grade.
            If i < colResults.Count Then
                GetFailedHeadsHSA(GradeID)
                GetGradePerPart = -2
            Else
                For i = 0 To colResults(0).PASSLIST.Count - 1
                    gradematched = False
                    For h = 0 To colResults.Count - 1
                        For j = 0 To colResults(h).FAILLIST.Count - 1
                            If colResults(0).PASSLIST(i) = colResults(h).FAILLIST(j) Then
                                gradematched = True
                                Exit For
                            End If
                        Next
                        If gradematched Then
                            Exit For
                        End If
                    Next

                    'validate that this grade was not failed at another head
                    If gradematched = False Then
                        Exit For
                    End If
                Next
                ' When the loop runs out without a free grade, gradematched is still True from the
                ' last grade checked.
                If gradematched Then
                    GradeID = "Failed"
                    GetGradePerPart = -2
                Else
                    GradeID = "Passed: " & GradeParams.GradeList(colResults(0).PASSLIST(i)).GradeName
                    GetGradePerPart = colResults(0).PASSLIST(i)
                End If
            End If
        End If

        RaiseEvent GetGradePerPartTerminate(GradeID)

    End Function


    ''' <summary>
    ''' Lists the Head label of each result with no passing grade, last result first, each followed
    ''' by ";"; heads labelled 1 and 3 failing give "Failed Hds: 3;1;".
    ''' </summary>
    Private Sub GetFailedHeadsHSA(ByRef GradeID As String)
        Dim str As String = ""

        For i As Short = colResults.Count - 1 To 0 Step -1
            If colResults(i).PASSLIST.Count = 0 Then
                str &= colResults(i).Head & ";"

            End If
        Next

        GradeID = "Failed Hds: " & str

    End Sub

    'this below works for both the multiple grade captions for a given test
    'as well as a single grade for all tests when only one set is selected

    'does the grading on a per head basis
    Private Function GradeHead(ByVal MasterGradeAssist As ResultNet) As String
        ' Copies the head's tally into CurResult's pass, fail, grade and fail-code fields and
        ' builds the grade text. Without a single part ID the text names only the first passing
        ' grade; with one every passing grade is listed, e.g. A and C give "Passed: A;C" after the
        ' trailing ";" is cut. No grading gives "N/A" and leaves CurResult as it is. Every branch
        ' assigns HeadGrade, so only a GradeHeadTerminate handler can change the returned text.
        Dim i As Short
        Dim HeadGrade As String = ""

        Try

            RaiseEvent GradeHeadInitiate(HeadGrade)

            If OptParams.Grading = False Then 'if there is no grading
                HeadGrade = "N/A"

            ElseIf MasterGradeAssist.PASSLIST.Count = 0 And MasterGradeAssist.FAILLIST.Count = 0 Then
                HeadGrade = "Passed"

            Else
                'the current results grade is initially set to pass. as soon as it fails
                'on a test, then it is failed by the state of the AbortOnFail flag
                CurResult.PASSLIST.Clear()
                CurResult.FAILLIST.Clear()
                For i = 0 To MasterGradeAssist.PASSLIST.Count - 1
                    CurResult.PASSLIST.Add(MasterGradeAssist.PASSLIST(i))
                Next
                For i = 0 To MasterGradeAssist.FAILLIST.Count - 1
                    CurResult.FAILLIST.Add(MasterGradeAssist.FAILLIST(i))
                Next
                CurResult.Grades.Clear()
                For i = 0 To MasterGradeAssist.Grades.Count - 1
                    ' Each grade is cloned, so the result holds its own grade objects rather than
                    ' the tally's.
                    CurResult.Grades.Add(DirectCast(MasterGradeAssist.Grades(i).Clone(), TestGradeType))
                Next

                If TConfig.Feat.SinglePartID = False Then
                    If CurResult.PASSLIST.Count > 0 Then
                        HeadGrade = "Passed " & GradeParams.GradeList(CurResult.PASSLIST(0)).GradeName
                    Else
                        HeadGrade = "Failed"
                    End If

                ElseIf CurResult.PASSLIST.Count > 0 Then
                    HeadGrade = "Passed: "

                    For i = 0 To CurResult.PASSLIST.Count - 1
                        HeadGrade = HeadGrade & GradeParams.GradeList(CurResult.PASSLIST(i)).GradeName & ";"

                    Next

                    HeadGrade = HeadGrade.Remove(HeadGrade.Length - 1, 1)

                Else
                    HeadGrade = "Failed"

                End If
                CurResult.FailCode = MasterGradeAssist.FailCode
            End If

            RaiseEvent GradeHeadTerminate(HeadGrade)

        Catch ex As Exception
            ExceptionHandler("GradeHead ", ex, ErrModID)
        End Try

        Return HeadGrade

    End Function

    ''' <summary>
    ''' Loads custom variables into the parser from a result. With no row index (-1), each CurVal is
    ''' reset and the row is looked up as UserName + "." + result + " - " + TestID of its test,
    ''' without the user-name prefix when the test is the sequencer itself; CopyStatistics and
    ''' ExeCustomFormula write names in that form. With a row index only that row is checked and
    ''' matching variables are redefined, which ExeCustomFormula uses after adding each custom
    ''' result. Variables bound to "Constant" or to no test are only reset here.
    ''' </summary>
    Private Sub FillVariables(ByRef RsltLocal As ResultNet, Optional ByRef singlersltidx As Short = -1)
        Dim idx As Short
        Dim tw As TestShell
        Dim tName As String = ""
        Dim RsltName As String = ""
        Dim bVal As Boolean
        Dim mn As Double
        Dim mx As Double

        For idx = 0 To CustomVariables.Count - 1
            With CustomVariables(idx)
                If (singlersltidx < 0) Then
                    .CurVal = ""
                End If

                If Not ((.TestKey = "Constant") Or (.TestKey = "")) Then
                    tw = Quasi.TestListLegacy(.TestKey)
                    tName = tw.TestID
                    RsltName = IIf(tName <> TestID, tw.UserName & ".", "") & .ResultName
                    mn = myCDbl(.minval)
                    mx = myCDbl(.Maxval)

                    Dim row2 As DataRow
                    If singlersltidx >= 0 Then
                        row2 = RsltLocal.Results.Rows(singlersltidx)
                        If (row2 IsNot Nothing) AndAlso (row2(0) = RsltName & " - " & tName) Then
                            ' StatIDX picks the statistic column of the row, the average by
                            ' default.
                            .CurVal = myCDbl(row2(.StatIDX))
                            AWK.RemoveVar(.varname.ToLower)
                            AWK.DefineVar(.varname.ToLower, New ParserVariable(CDbl(.CurVal)))

                        End If
                    Else
                        row2 = RsltLocal.Results.Rows.Find(RsltName & " - " & tName)
                        bVal = True

                        If (row2 IsNot Nothing) AndAlso (row2(0) = RsltName & " - " & tName) Then
                            .CurVal = myCDbl(row2(.StatIDX))

                        Else
                            bVal = False
                            ' A missing result gets 10000000, which the clamp below can still pull
                            ' into range; with Maxval "5" it becomes 5.
                            .CurVal = 10000000.0

                        End If

                        ' Limits apply only when they are numeric text, so an empty limit leaves
                        ' the value as found. Example: min "0", max "5" and 7.2 found give 5.
                        If IsNumeric(.minval) AndAlso (.CurVal < mn) Then
                            .CurVal = mn
                        End If
                        If IsNumeric(.Maxval) AndAlso (.CurVal > mx) Then
                            .CurVal = mx

                        End If

                        ' A missing result still reaches the parser unless CustomResOmitNoMatch is
                        ' set; then the variable stays undefined after ClearVar, and formulas
                        ' using it cannot be evaluated.
                        If bVal Or ((bVal = False) And (Not CustomResOmitNoMatch)) Then

                            AWK.DefineVar(.varname.ToLower, New ParserVariable(CDbl(.CurVal)))
                        End If

                    End If
                End If
            End With

        Next

    End Sub

    ''' <summary>
    ''' Under custom info logging (default info logging off, or MiscOptions bit 4), records each
    ''' test-bound variable as "Custom Var-&lt;name&gt;" = "TestID.UserName; result; stat", and each
    ''' custom result's formula as a parameter. RunAllTestsOnDevice calls it only for a head new to
    ''' the pass.
    ''' </summary>
    Private Sub FillOutParameters(ByRef r As ResultNet)
        Dim i As Short
        Dim tw As TestShell
        Dim frm As String

        If (OptParams.UseDefaultInfoParamLogging = False) Or ((OptParams.MiscOptions And 4) <> 0) Then

            For i = 0 To CustomVariables.Count - 1
                If CustomVariables(i).TestKey <> "" AndAlso CustomVariables(i).TestKey <> "Constant" Then
                    tw = Quasi.TestListLegacy(CustomVariables(i).TestKey)
                    r.AddParameter("Custom Var-" & CustomVariables(i).varname, tw.TestID & "." & tw.UserName & "; " & CustomVariables(i).ResultName & "; " & ResultNet.GetStatColumnNameByIDX(CustomVariables(i).StatIDX))

                End If

            Next

            For i = 0 To CustomResults.Count - 1
                frm = CustomResults(i).resultformula
                frm = frm.Replace(",", ";") 'cause commas mess up the file and are not necessary here because every formual has 3 parameters
                r.AddParameter(CustomResults(i).ResultName, frm)

            Next

        End If

    End Sub

    ''' <summary>
    ''' True when entries j and j+1 form a dual-channel pair: dual tooling present, j+1 in range, j
    ''' not a second channel while j+1 is, state GOOD and both enabled. RunIterateThroughHeads then
    ''' passes dual = 1 and starts its next-head search after j+1.
    ''' </summary>
    Private Function NextHeadDual(ByRef j As Short, ByVal state As HeadValidState) As Boolean
        Dim NextHdDual As Boolean = False

        If TConfig.Feat.DualChannelTooling AndAlso j + 1 < NumOfHeads Then
            NextHdDual = (Not ListOfHeads(j).dualchan And ListOfHeads(j + 1).dualchan) And (state = HeadValidState.GOOD)
            'validate to make sure both are enabled
            NextHdDual = NextHdDual And ListOfHeads(j).Enable And ListOfHeads(j + 1).Enable


        End If

        Return NextHdDual

    End Function

#End Region
    ''' <summary>
    ''' handle event when tests are updated internally (in memory actions taken)
    ''' </summary>
    ''' <param name="TestUniqueKey"></param>
    ''' <param name="Substitute"></param>
    ''' <remarks></remarks>
    Public Overrides Sub QuasiTestsUpdated(ByRef TestUniqueKey As String, ByRef Substitute As String)

        ' Copied to a local because a Visual Basic lambda cannot capture a ByRef parameter. Each
        ' list receives Nothing when Substitute is empty, otherwise an item with the new key that
        ' the setter lambda copies onto a match. Settings are saved and ParamsChanged raised only
        ' when one of the three calls returns True.
        Dim tKey As String = TestUniqueKey
        Dim foundit As Boolean = False

        foundit = foundit Or ADOUtils.RemoveOrSubAllMatching(TestSequence, Function(a) a.TestKey = tKey, Sub(a, b) a.TestKey = b.TestKey, CType(IIf(Substitute = "", Nothing, New TestSeqItem() With {.TestKey = Substitute}), TestSeqItem))
        foundit = foundit Or ADOUtils.RemoveOrSubAllMatching(AltTestSequence, Function(a) a.TestKey = tKey, Sub(a, b) a.TestKey = b.TestKey, CType(IIf(Substitute = "", Nothing, New TestSeqItem() With {.TestKey = Substitute}), TestSeqItem))
        foundit = foundit Or ADOUtils.RemoveOrSubAllMatching(CustomVariables, Function(a) a.TestKey = tKey, Sub(a, b) a.TestKey = b.TestKey, CType(IIf(Substitute = "", Nothing, New CustVarItem() With {.TestKey = Substitute}), CustVarItem))

        If foundit Then
            StoreParameters()
            RaiseEvent ParamsChanged()

        End If

    End Sub

    ''' <summary>
    '''  does a validation of needed entries to allow the start of the test
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>goal is to put tests into test list and then start automated test
    ''' </remarks>
    Private Function CheckRunTestAllowed() As Boolean
        ' Asks each enabled test of both sequences, the second site's even when that site is off,
        ' whether it can run; the first refusal shows its TestID and stops. Keys missing from the
        ' test list are passed over here and disabled by ValidateTestPointers.
        Dim ok As Boolean

        'validate all 'enabled' tests are with valid content

        For Each testitem In TestSequence
            If testitem.Enable Then
                If Quasi.TestListLegacy.ContainsKey(testitem.TestKey) Then
                    With Quasi.TestListLegacy(testitem.TestKey)
                        Dim UseReadBias As Boolean = False
                        ok = .isRunTestAllowed(UseReadBias)

                        If ok = False Then
                            gUserMsgBox(Quasi.TestListLegacy(testitem.TestKey).TestID & " can not run", MsgBoxStyle.Information, "Quasi 97", 0)
                            Return False

                        End If
                    End With
                End If
            End If

        Next

        For Each testitem In AltTestSequence
            If testitem.Enable Then
                If Quasi.TestListLegacy.ContainsKey(testitem.TestKey) Then
                    With Quasi.TestListLegacy(testitem.TestKey)
                        Dim UseReadBias As Boolean = False
                        ok = .isRunTestAllowed(UseReadBias)

                        If ok = False Then
                            gUserMsgBox(Quasi.TestListLegacy(testitem.TestKey).TestID & " can not run", MsgBoxStyle.Information, "Quasi 97", 0)
                            Return False

                        End If
                    End With
                End If
            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' Disables sequence items whose test is missing or has no test object, and sets
    ''' TestSiteEnabled for a site that keeps at least one enabled item. The second site is examined
    ''' only with SecondTestSite on, so its flag otherwise stays False. The items changed are those
    ''' in TestSequence and AltTestSequence themselves; nn counts sites from 0.
    ''' </summary>
    Private Sub ValidateTestPointers(ByRef TestSiteEnabled() As Boolean)
        Dim nn As Short

        Dim testsetsq As List(Of TestSeqItem)()
        If OptParams.SecondTestSite Then
            testsetsq = {TestSequence, AltTestSequence}
        Else
            testsetsq = {TestSequence}
        End If
        For Each seq In testsetsq
            For Each testitem In seq
                Try
                    If Quasi.TestListLegacy(testitem.TestKey).TestPtr Is Nothing Then
                        testitem.Enable = False
                    End If
                Catch ex As Exception
                    ExceptionHandler("Test " & testitem.TestKey & " does not exist and will be disabled.", ex, ErrModID)
                    testitem.Enable = False
                End Try
                If testitem.Enable Then
                    TestSiteEnabled(nn) = True
                End If

            Next
            nn = nn + 1S
        Next

    End Sub

    ''' <summary>
    ''' Without AutoClearResults, each enabled test's results are cleared before every device so the
    ''' previous head's results are not read for this one; tests that no longer exist are ignored.
    ''' </summary>
    Private Sub ClearSubTestsResults(ByVal fullTS As List(Of TestSeqItem))
        For Each ti In fullTS
            Try
                If ti.Enable AndAlso (Not OptParams.AutoClearResults) Then
                    Quasi.TestListLegacy(ti.TestKey).TestPtr.ClearResults()
                End If
            Catch
            End Try
        Next

    End Sub

    'does the actual production run, one test at a time, one cycle at a time, one head at a time
    Public Overrides Sub RunTest()
        Dim i As Short
        Dim MovedToAltSite As Boolean
        Dim lastHead As Boolean
        Dim rslt(,) As Object = Nothing
        Dim DoPoll As Boolean
        Dim doRun(1) As Boolean
        Dim SaveCurrentHead As Short = Quasi.CurrentHead
        Dim HSAIntGrade As Short
        Dim InnerSensorOn As Boolean

        ' Copies of the site 0 items followed by the site 1 items; RunAllTestsOnDevice finds the
        ' site 1 part by starting at TestSequence.Count.
        Dim fullTS As New List(Of TestSeqItem)

        Try
            _TestStartTime = Now

            FirstHeadRunning = True

            gModMain.NotifyProductionComplete("", 0)  'just in case there was only one part with one head ever before in current data base

            fullTS.Clear()
            For n As Integer = 0 To TestSequence.Count - 1
                fullTS.Add(DirectCast(TestSequence(n).Clone(), TestSeqItem))
            Next
            If OptParams.SecondTestSite Then
                For n As Integer = 0 To AltTestSequence.Count - 1
                    fullTS.Add(DirectCast(AltTestSequence(n).Clone(), TestSeqItem))
                Next

            End If

            ClearResults()  'clear current results everytime testsequencer gets its turn

            If ProcessEventLogging Then
                LogProcessEvent("Production", "CheckCalibration")
            End If
            CheckCalibration() 'see if programs calibrations need to be checked based on the menu ExeCalibParams

            If CheckRunTestAllowed() = False Then 'verify that we are really ready to go....
                Exit Sub

            End If

            If ProcessEventLogging Then
                LogProcessEvent("Production", "VerifyPreampComm")
            End If
            ' A True return means the check failed and AbortTest is already set.
            If VerifyPreampCommunication() Then
                Exit Sub

            End If

            'if using preamp detect, make sure it worked here.
            If (TConfig.PreampIC.AutoDetectWatch <> "") Then
                gUserMsgBox("Production Test Aborted. Preamp AutoDetect Failed [" & TConfig.PreampIC.AutoDetectWatch & "]. Fix the problem or disable preamp autodetect.", MsgBoxStyle.Information, "Quasi 97", 0)
                Exit Sub

            End If

            'one row of result pointers per test site
            If fullTS.Count > 0 Then
                ' rslt(site, n) receives the first result of test n as run at that site, n
                ' indexing fullTS.
                ReDim rslt(1, fullTS.Count - 1)
            End If

            ValidateTestPointers(doRun)

            'must have at least one site to test on
            If Not (doRun(1) Or doRun(0)) Then
                ' With nothing enabled, site 0 still runs so heads are validated, graded and
                ' logged.
                doRun(0) = True

            End If

            'start up a whole new dataset
            RaiseEvent InitTestForms()  'make sure that the forms are not closed when running production test

            ' Feature bit 1 marks an inner sensor; the state read here is what RunAllTestsOnDevice
            ' compares against, aborting when the sensor later reads off while it was on at the
            ' start.
            If CurHdw.CheckFeatureBit(1) Then
                InnerSensorOn = CurHdw.ReadInnerSensor()
            End If

            DoProductionDisplay(GaugeUpdateFreqE.everystart)
            ' The value returned here is what PostRunTest passes back to PausePolling at the end.
            DoPoll = HOptManager.PausePolling(True)

            ' Cleared so that only a request made during this run ends the cycle loop after the
            ' current cycle.
            Quasi.BreakProduction = False
            For i = 1 To _Cycles
                FirstHeadRunning = True
                CurHdw.VerifyMagnetResistance(0, 1.4, True)
                ' Shows the cycles left, counting down: with 3 cycles the panel reads 3, 2, then
                ' 1.
                gModMain.UpdateStatusPanel(12S, CStr(_Cycles + 1 - i))

                If OptParams.FailureThreshFlag Then

                    OptParams.FailureThreshFlag = OptParams.FailureThreshFlag
                    gUserMsgBox("TestSequencer: Failure Threshold reached", MsgBoxStyle.OkOnly, "Quasi 97", 0)
                    Quasi.AbortTest = True

                End If

                ' Covers the calibration check, the failure threshold and aborts left from the
                ' previous cycle.
                If AbortTest Then
                    Exit For
                End If

                RaiseEvent RunTestInitiate()
                If ForceQuasiIntoFocus Then
                    gModMain.EnsureGuiVisible()
                End If

                TConfig.ProdEvents_RunTestInitiate()

                If OptParams.LogFileType = LogTypes.LVF Then
                    SysParams.SystemChanged = True

                End If

                'run the cycle for the heads in the list until no restart is requested
                Do While (RunIterateThroughHeads(fullTS, i, doRun, rslt, MovedToAltSite, lastHead, InnerSensorOn, HSAIntGrade))
                Loop

                ' A pass that ended at the second site moves the fixture back to the test position
                ' before the next cycle.
                If MovedToAltSite Then
                    MechDriver.LoadOnTest()
                    MovedToAltSite = False

                End If

                RaiseEvent ShowGrading(lastHead, HSAIntGrade)

                If AbortTest Then 'some kind of catastropic event has occured, so get out.
                    Exit For
                End If

                DoProductionDisplay(GaugeUpdateFreqE.everycycle)

                RaiseEvent RunTestTerminate()  'show the completed test
                If Quasi.BreakProduction Then Exit For

            Next 'i
        Catch ex As Exception
            ExceptionHandler("RunTest ", ex, ErrModID)
        Finally
            ' Runs on every way out of the Try, including the early Exit Sub statements, so the
            ' tester state is put back after each run.
            PostRunTest(MovedToAltSite, DoPoll, SaveCurrentHead)
        End Try


    End Sub

    ''' <summary>
    ''' Runs one pass over the head list, at site 0 and then at site 1 when each is enabled, and
    ''' returns True only when StartOverProductionTest was set during a device, asking RunTest to
    ''' run the pass again. i is the list index of the current device, h is 1 for a dual pair, and j
    ''' receives the next enabled index.
    ''' </summary>
    Private Function RunIterateThroughHeads(ByRef FullTS As List(Of TestSeqItem), ByVal CycleCnt As Integer, ByVal RunAtEnabled() As Boolean, _
                    ByRef RsltPtrs(,) As Object, ByRef MovedToAltSite As Boolean, ByRef lastHead As Boolean, ByVal InnerSensorOn As Boolean, _
                    ByRef HSAIntGrade As Short) As Boolean

        Dim i As Integer
        Dim j As Short
        Dim k As Integer
        Dim h As Integer
        Dim BiasState() As Boolean = {False, False}
        ' The contact check setting is saved here and put back in Finally, since the pass sets it
        ' from SkipOnClampActive.
        Dim SaveCheckContact As Boolean = BarG3.EnableCheckContact

        Try
            StartOverProductionTest = False

            HOptManager.PausePolling(True)

            Quasi.AppendDataReference(DataRefUID, Me Is gModMain.CurTestNet)
            Quasi.ProductionMode = True
            CurHdw.DualChanMode = False
            ClearResults()  'clear out the previous results 

            GenerateListOfHeads() 'redo the list of heads 2 run the test on

            'make sure that there is at least one head enabled 
            For i = 0 To NumOfHeads - 1
                ' i stops at the first enabled entry, or at NumOfHeads when none is enabled, in
                ' which case the device loop below does not run.
                If ListOfHeads(i).Enable Then
                    Exit For
                End If
            Next
            'if a head is selected, then select the head to start with
            If (NumOfHeads > 0) And (i < NumOfHeads) Then

                If AbortTest Then 'verify that no head was picked up 
                    RunIterateThroughHeads = False
                    Exit Function

                End If

                ' AbortTest is checked before and after selecting the head; a set abort ends the
                ' pass with False.
                Quasi.CurrentHead = ListOfHeads(i).HDNum
                If AbortTest Then 'verify that no head was picked up 
                    RunIterateThroughHeads = False
                    Exit Function

                End If

            End If

            TConfig.EnableCheckContact = SkipOnClampActive

            ' 1st iteration do channel 0 
            ' 2nd iteration do channel 1

            For k = 0 To 1
                If RunAtEnabled(k) Then
                    ' The second site is reached by moving the fixture to the stress position;
                    ' MovedToAltSite tells RunTest and PostRunTest to move it back.
                    If k = 1 Then
                        'call fixture with alt baseplate loaded
                        MechDriver.LoadOnStress()

                        MovedToAltSite = True
                    End If
                    Do While (i <= NumOfHeads - 1)

                        ClearSubTestsResults(FullTS)

                        If (k = 0) Then
                            ' Heads are paired only at site 0; at site 1 each list entry runs
                            ' alone.
                            h = CInt(IIf(NextHeadDual(i, HeadValidState.GOOD), 1, 0))
                        Else
                            h = 0
                        End If
                        ' With dual tooling, pairing also needs WriteOffAfterStress.
                        If Not SysParams.WriteOffAfterStress And TConfig.Feat.DualChannelTooling Then
                            h = 0
                        End If

                        Dim ReRunDevice As Short = 0
                        BiasState(0) = False
                        BiasState(1) = False

                        ' A RerunSliderNeeded handler can ask for the same device again, which
                        ' repeats this call; ReRunDevice is reset inside.
                        Do
                            RunAllTestsOnDevice(ReRunDevice, CShort(h), i, BiasState, CShort(k), RunAtEnabled, FullTS, RsltPtrs, lastHead, j, HSAIntGrade, InnerSensorOn)
                        Loop While ReRunDevice <> 0

                        If StartOverProductionTest Then
                            RunIterateThroughHeads = True 'ok to run more tests
                            Exit Function

                        End If

                        FirstHeadRunning = False

                        ' The search starts after the device, past both heads of a pair; e.g. with
                        ' 4 entries and device 0 paired it starts at 2. When no later entry is
                        ' enabled, j ends at NumOfHeads or beyond and the device loop ends.
                        If (k = 0) Or Not RunAtEnabled(0) Then 'can not change currentheads while in here
                            'get the next head
                            For j = i + h + 1 To NumOfHeads - 1
                                If ListOfHeads(j).Enable Then
                                    Quasi.CurrentHead = ListOfHeads(j).HDNum

                                    System.Windows.Forms.Application.DoEvents()
                                    Exit For

                                End If

                            Next

                            ' At the very end (last head, last cycle, last site to run) and with
                            ' security level 0, Quasi.Start is cleared.
                            If (lastHead And (CycleCnt = _Cycles) And (Quasi.SecurityLevel = 0S) And ((k = 1) Or ((k = 0) And (Not RunAtEnabled(1))))) Then
                                Quasi.Start = False

                                If BeepOnTestEnd Then QSTBeep(250)

                            End If

                            ' After the static head the log header is refreshed and the next real
                            ' head counts as the first head again, so it supplies the result
                            ' template.
                            If (ListOfHeads(i).HDNum = -1S) Then
                                RefreshLogHeader = True
                                StaticsRefreshLogHeader()
                                FirstHeadRunning = True
                            End If

                        Else
                            ' At site 1 after site 0, every entry is visited in order; disabled
                            ' ones and ones without a site 0 result are passed over in
                            ' RunAllTestsOnDevice.
                            j = CShort(i + 1)

                        End If

                        'this happens each head
                        If HOptManager.CheckHealthEnable AndAlso HOptManager.CheckHealthAll() Then
                            gUserMsgBox("Check Health All failed", MsgBoxStyle.OkOnly, "Quasi 97", 0)
                            Quasi.AbortTest = True
                        End If

                        i = j

                        DoProductionDisplay(GaugeUpdateFreqE.everyhd)

                        If AbortTest Then   'some kind of catastropic event has occured, so get out.
                            Exit For
                        End If

                    Loop
                End If

                If colResults.Count > 0 Then
                    NumOfHeads = CShort(UBound(HeadStates) + 1)

                End If

                ' The index restarts so site 1 begins with the first entry.
                i = 0
                'DONE with looking for heads

            Next k

        Catch ex As Exception
            ExceptionHandler("RunTestCycle ", ex, ErrModID)

        Finally
            TConfig.EnableCheckContact = SaveCheckContact
        End Try

        RunIterateThroughHeads = False
    End Function

    ''' <summary>
    ''' Runs the site's part of FullTS on one device: list entry i and, with dual = 1, the paired
    ''' entry i + 1, test by test on both heads. A head new to this pass (site 0, or site 1 when
    ''' site 0 is off) is validated and gets its own result in colResults; at site 1 a head adds to
    ''' the result it got at site 0. BiasState(d) is True while head d of the device is to be run.
    ''' Each head's result then gets the custom results, its grade and its log line. A
    ''' RerunSliderNeeded handler may set ReRunDevice, and the caller then runs the device again.
    ''' </summary>
    Private Sub RunAllTestsOnDevice(ByRef ReRunDevice As Short, ByVal dual As Short, ByVal i As Integer, ByRef BiasState() As Boolean,
                                    ByVal site As Short, ByVal RunAtEnabled() As Boolean, ByRef FullTS As List(Of TestSeqItem),
                                    ByRef RsltPtrs(,) As Object, ByRef lastHead As Boolean, ByRef j As Short,
                                    ByRef HSAIntGrade As Short, ByVal InnerSensorOn As Boolean)
        Dim d As Short
        Dim n As Integer
        Dim hnum(1) As Short
        Dim rslts(1) As ResultNet
        Dim ReRanFlag() As String = {"", ""}
        Dim sw As New CStopWatchMM
        Dim newHead As Boolean = (site = 0) Or Not RunAtEnabled(0)

        Try
            ReRunDevice = 0
            ' Site 0 runs the main sequence, the first entries of FullTS; site 1 the entries after it.
            Dim firstTest As Integer = CInt(IIf(site = 0, 0, TestSequence.Count))
            Dim lastTest As Integer = CInt(IIf(site = 0, TestSequence.Count, FullTS.Count)) - 1
            ' Entries added by ReDim Preserve stay empty until Initialize is called for them.
            If HeadStates Is Nothing OrElse HeadStates.Length < NumOfHeads Then ReDim Preserve HeadStates(NumOfHeads - 1)

            lastHead = True
            ' lastHead stays True when no enabled entry follows the device.
            For n = i + dual + 1 To NumOfHeads - 1
                If ListOfHeads(n).Enable Then lastHead = False : Exit For
            Next

            For d = 0 To dual
                j = CShort(i + d)
                hnum(d) = ListOfHeads(j).HDNum
                BiasState(d) = False
                If Not ListOfHeads(j).Enable Then Continue For
                If Quasi.CurrentHead <> hnum(d) Then TConfig.QuickCurrentHead = hnum(d)
                If newHead Then
                    Dim state As Short = HeadValidState.GOOD
                    ValidateHd(state)
                    ' A head that senses the clamp voltage at its contact is skipped.
                    If SkipOnClampActive AndAlso BarG3.isBadContact(CurHdw.MRChannel) Then state = HeadValidState.SKIPPED
                    BiasState(d) = (state = HeadValidState.GOOD)
                    HeadStates(j).Initialize(hnum(d), New ResultNet)
                    HeadStates(j).hsRunFlag = BiasState(d)
                    ' Starts the head's tally with every enabled grade passing.
                    SynchGrades(HeadStates(j).hsGradeAssist, "", True)
                    rslts(d) = New ResultNet
                    If PreTestEna Then rslts(d).AddResult2(myNV.PretestRes & " - " & TestID, PretestHeadResistance(CurHdw.MRChannel And 1S), 1, True)
                    If SysParams.EnabPreampAutoDetect Then rslts(d).AddResult2(myNV.PreampAD & " - " & TestID, SysParams.PreampChip, 1)
                    If SkipOnClampActive Then rslts(d).AddResult2(myNV.VoltSensed & " - " & TestID, BarG3.VoltageSensedatContact(CurHdw.MRChannel And 1S), 1, True)
                    colResults.Add(rslts(d))
                Else
                    ' Only a head run at site 0 is run here, on the result it got there.
                    Dim hd As Short = hnum(d)
                    rslts(d) = colResults.FindLast(Function(r) r.HeadNumber = hd)
                    BiasState(d) = HeadStates(j).hsRunFlag And rslts(d) IsNot Nothing
                    If rslts(d) Is Nothing Then Continue For
                End If
            Next

            For n = firstTest To lastTest
                If AbortTest Then Exit For
                ' Test numbers are reported relative to the site's first test.
                RaiseEvent StartingNextTest(site, CShort(n - firstTest))
                ' Reset for each test so the second head of a pair runs in dual-channel mode only
                ' after the first head has run this test.
                Dim TestRanDual As Boolean = False
                For d = 0 To dual
                    If rslts(d) Is Nothing Then Continue For
                    ' The part was taken out of the fixture.
                    If InnerSensorOn AndAlso Not CurHdw.ReadInnerSensor() Then
                        Quasi.AbortTest = True
                        Exit For
                    End If
                    j = CShort(i + d)
                    CurResult = rslts(d)
                    ' Adaptive variables are restored before and saved after each test so each
                    ' head continues with its own values.
                    RestoreAdaptiveVarsState(j)
                    ' A head not run (bad, skipped or failed early) has the test's results cleared,
                    ' so its grades fail.
                    If RunSingleTestItem(BiasState(d), FullTS(n), TestRanDual, hnum(d), d, dual = 1, ReRanFlag(d), RsltPtrs(site, n)) Then
                        SynchGrades(HeadStates(j).hsGradeAssist, FullTS(n).TestKey)
                    End If
                    StoreAdaptiveVarsState(j, ListOfHeads(j).ChanNum)
                Next
            Next
            RaiseEvent StartingNextTest(-1S, 0S)

            For d = 0 To dual
                If rslts(d) Is Nothing Then Continue For
                j = CShort(i + d)
                CurResult = rslts(d)
                ' Both heads of a device share its time; site 1 adds to the time of site 0.
                HeadStates(j).hsTimerOffset += CSng(sw.ElapsedTimems / 1000)
                CurResult.AddInfo2(Me, HeadStates(j).hsTimerOffset, Quasi.CurInfo)
                CurResult.HeadNumber = hnum(d)
                If newHead Or ReRanFlag(d) <> "" Then CurResult.AddResult2(myNV.RetestHead & " - " & TestID, ReRanFlag(d), 1)
                ExeCustomFormula(CurResult)
                If newHead Then FillOutParameters(CurResult)
                FillInTheBlanks(CurResult, FirstHeadRunning)

                ' Grading and logging work on colResults(0), so the head's result is moved there
                ' for them and put back afterwards.
                Dim ridx As Short = CShort(colResults.IndexOf(CurResult))
                SwapResult(ridx, True)
                GradeParams.GradeTestNet2(Me, 0)
                ' Key is the sequencer's own key, and its colResults(0) is the head's result at
                ' this point, so the grades GradeTestNet2 gave the custom results join the tally
                ' too.
                If Key <> "" Then SynchGrades(HeadStates(j).hsGradeAssist, Key)
                CurResult.Grade = GradeHead(HeadStates(j).hsGradeAssist)
                Quasi.LogResults2(Me, 0, 1, 1, True)
                SwapResult(ridx, False)
                RaiseNewResultsAvailable(New Integer() {ridx})

                ' Consecutive failed heads are counted; a passing head starts the count again.
                If OptParams.Grading And Not TConfig.Feat.SinglePartID Then
                    ' Example: fail, fail, pass leave the count at 1, 2 and then 0.
                    OptParams.FailureCount(site) = CShort(IIf(CurResult.PASSLIST.Count = 0, OptParams.FailureCount(site) + 1, 0))
                End If
            Next

            ' With a single part ID the whole part is graded after its last head, and a failed part
            ' counts as a failure.
            If lastHead Then
                HSAIntGrade = GetGradePerPart(HSAGrade)
                ' A part graded -2 adds one more failure; -1, 0 and grade indices add none.
                If HSAIntGrade < -1 Then OptParams.FailureCount(site) += 1S
            End If
            ' The flag set here is read by RunTest at the start of the next cycle, which then
            ' aborts.
            If OptParams.EnabConsecutiveFailure AndAlso OptParams.FailureCount(site) >= OptParams.ConsecutiveFailureThresh Then
                RaiseEvent FailureThresholdFlag(OptParams.FailureCount(site))
                OptParams.FailureThreshFlag = True
            End If

            RaiseEvent RerunSliderNeeded(ReRunDevice)
            ' A device run again replaces the results it got in this pass.
            If ReRunDevice <> 0 And newHead Then
                For d = 0 To dual
                    If rslts(d) IsNot Nothing Then colResults.Remove(rslts(d))
                Next
            End If

        Catch ex As Exception
            ExceptionHandler("RunAllTestsOnDevice ", ex, ErrModID)
            ' An exception cancels any rerun so the caller's repeat loop ends.
            ReRunDevice = 0
        End Try

    End Sub

    ''' <summary>
    ''' Runs one sequence item on head hnum and copies its output into CurResult. Returns True when
    ''' SynchGrades should merge it: the test ran and left a result, or it is enabled but was not
    ''' run on this head and its results were cleared. False for a missing key, a disabled item or a
    ''' run without results. DoRun is cleared when the result fails early, so the head's later tests
    ''' are only cleared.
    ''' </summary>
    Private Function RunSingleTestItem(ByRef DoRun As Boolean, ti As TestSeqItem, ByRef TestRanDual As Boolean, hnum As Short, d As Short, runBothHeads As Boolean, ByRef HeadReRanFlag As String, ByRef rsltPtr As Object) As Boolean
        Dim sw As CStopWatchMM = New CStopWatchMM
        Dim NeedAdaptive As Boolean
        Dim curtest As TestShell
        Dim pt As Gigasoft.ProEssentials.Structs.Point

        If Quasi.TestListLegacy.ContainsKey(ti.TestKey) = False Then
            Return False

        End If

        curtest = Quasi.TestListLegacy(ti.TestKey)

        ' A test that cannot run on the static head is cleared instead of run when head -1 is
        ' current; SynchGrades then leaves the static head's grades alone.
        Dim single_head_sequence As Boolean = ((curtest.FeatureVector And TestFeatures.StaticHeadCapable) = 0) And (hnum < 0)
        If DoRun And ti.Enable And (Not single_head_sequence) Then
            If Quasi.CurrentHead <> hnum Then
                TConfig.QuickCurrentHead = hnum

            End If

            'In case a test has adaptive parameters, re-run the test whenever head changes
            NeedAdaptive = NormParams.HasAdaptiveParameter(ti.TestKey)

            ' The first head, any head when the first did not run the test, or any head when the
            ' test has adaptive parameters runs it the normal way; otherwise the second head of a
            ' pair runs it in dual-channel mode below.
            If d = 0 Or (Not TestRanDual) Or NeedAdaptive Then
                Quasi.CaptureBothChannels = runBothHeads 'used for tgx tests that capture both channels
                If curtest.NETOBJ Then

                    TestShell.RunTestNET(curtest.TestPtr)

                Else
                    curtest.RunTest()

                End If

                TestRanDual = True
            Else
                'try running 2nd head of a dual tester with dualchanmode=false
                'so that the control signals are not cycled and the test will run only 
                'on the 2nd channel without the first being tested.

                CurHdw.DualChanMode = True
                If curtest.NETOBJ Then

                    TestShell.RunTestNET(curtest.TestPtr)

                Else
                    curtest.RunTest()

                End If
                CurHdw.DualChanMode = False

            End If

            'poll off every test run
            HOptManager.PausePolling(True)
            ' A retest replaces the test's results before they are copied below.
            Check_For_Retest(ti.TestKey, hnum, ti.RetestOnFail, HeadReRanFlag)

            If curtest.NETOBJ Then
                Dim testptr As clsQSTTestNET
                testptr = DirectCast(curtest.TestPtr, clsQSTTestNET)

                If testptr.colResults.Count > 0 Then
                    ' The first result is kept for RsltPtrs: .NET tests index results from 0,
                    ' legacy ones from 1.
                    rsltPtr = testptr.colResults(0)

                    If OptParams.LogIndividualInProduction Then
                        Quasi.LogResultsCustom(testptr, 0, 1, 1, True, 0)
                    End If

                    ' Parameters are copied only under custom info logging, the same condition
                    ' FillOutParameters uses.
                    If (OptParams.UseDefaultInfoParamLogging = False) Or ((OptParams.MiscOptions And 4) <> 0) Then
                        CopyParametersNET(testptr, testptr.colResults(0).Parameters, CurResult.Parameters)
                    End If

                    If ((OptParams.MiscOptions And 2) <> 0) And OptParams.IsTestAvailbleForPlotLogging(curtest) Then
                        Quasi.LogCSVPlotNET(testptr, Quasi.CurrentDataReference & "-" & testptr.TestID & "." & testptr.UserName)

                    End If

                    ' Fail codes of all tests on a head accumulate by bitwise OR.
                    CurResult.FailCode = CurResult.FailCode Or testptr.colResults(0).FailCode
                    CopyStatisticsNet(testptr, testptr.colResults(0).Results, CurResult.Results)

                    ' MiscOptions bit 8 set turns raw data copying off.
                    If ((OptParams.MiscOptions And 8) = 0) And OptParams.IsTestAvailbleForRawDataLogging(curtest) Then 'make sure that raw data is enabled
                        CopyRawDataNET(testptr)

                    End If

                    ' The override is False, so only EarlyAbortOnFailure can end the head's run
                    ' here.
                    If EarlyPartFailureNET(testptr.colResults(0), False) Then
                        DoRun = False 'skipp running any more tests on this head if it failed
                    End If

                    If (testptr.ContainsGraph And DisplayPlots) Then 'need to validate here that resultslocal is populated
                        Try
                            Dim NewPlot As Image = Quasi.TestControls(testptr.Key).GetChart(60, 45)

                            If NewPlot IsNot Nothing Then
                                RaiseEvent NewPlotAvailable(curtest.Key, NewPlot)
                            End If

                        Catch ex As Exception
                            ExceptionHandler("DoRunTest Plot ", ex, ErrModID)
                        End Try

                    End If

                    Return True
                End If
            Else
                If curtest.TestPtr.colResults.count > 0 Then  'might be current results, but only log the first one
                    rsltPtr = curtest.TestPtr.colResults.Item(1)

                    If OptParams.LogIndividualInProduction Then
                        Quasi.LogResultsCustom(curtest.TestPtr, 0, 1, 1, True, 0)
                    End If

                    If (OptParams.UseDefaultInfoParamLogging = False) Or ((OptParams.MiscOptions And 4) <> 0) Then
                        CopyParameters(ti.TestKey, curtest.TestPtr.colResults(1).Parameters, CurResult.Parameters)
                    End If

                    If ((OptParams.MiscOptions And 2) <> 0) And OptParams.IsTestAvailbleForPlotLogging(curtest) Then
                        Quasi.LogCSVPlot(curtest, (Quasi.CurrentDataReference & "-" & curtest.TestPtr.TestID & "." & curtest.TestPtr.UserName))

                    End If

                    CurResult.FailCode = CurResult.FailCode Or curtest.TestPtr.colResults(1).FailCode
                    CopyStatistics(ti.TestKey, curtest.TestPtr.colResults(1).Results, CurResult.Results)

                    If ((OptParams.MiscOptions And 8) = 0) And OptParams.IsTestAvailbleForRawDataLogging(curtest) Then 'make sure that raw data is enabled
                        CopyRawData(ti.TestKey)

                    End If

                    If EarlyPartFailure(curtest.TestPtr.colResults(1), False) Then
                        DoRun = False 'skipp running any more tests on this head if it failed
                    End If

                    If (curtest.TestPtr.ContainsGraph And DisplayPlots) Then 'need to validate here that resultslocal is populated
                        Dim NewPlot As Image = Nothing

                        If Not OptParams.LogPlots Then
                            System.Windows.Forms.Application.DoEvents()
                        End If
                        ' Legacy charts arrive either through the clipboard when ContainsGraph is
                        ' 2, or as a metafile the chart control writes to the user data path,
                        ' which is then loaded and deleted.
                        If (curtest.TestPtr.ContainsGraph = 2S) Then
                            If (curtest.TestPtr.initcharttransfer) Then
                                NewPlot = My.Computer.Clipboard.GetImage
                                curtest.TestPtr.endcharttransfer()

                            End If
                        Else
                            pt.X = 15000
                            pt.Y = 15000
                            With curtest.TestPtr.TestForm.grfdata
                                .PEnarg1 = pt.X
                                .PEnarg2 = pt.Y
                                .PEstrarg1 = AppDataUserPath & "\" & "prodimage.wmf"
                                .PEactions = 13
                            End With

                            NewPlot = Image.FromFile(AppDataUserPath & "\" & "prodimage.wmf")
                            System.IO.File.Delete(AppDataUserPath & "\" & "prodimage.wmf")

                        End If
                        If NewPlot IsNot Nothing Then
                            RaiseEvent NewPlotAvailable(curtest.Key, NewPlot)
                        End If

                    End If

                    Return True

                End If
            End If

            ' Reached when the test ran but left no result, so nothing is merged.
            Return False


        ElseIf ti.Enable Then
            ' Results are cleared for an enabled test not run on this head; returning True lets
            ' SynchGrades fail every passing grade for a real head.
            curtest.TestPtr.ClearResults()
            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' restores the tester state after a production run
    ''' </summary>
    Public Sub PostRunTest(ByRef MovedToAltSite As Boolean, ByVal SaveDPoll As Boolean, ByVal SaveCurrentHead As Integer)
        ' Undoes what the run changed: head states, fixture position, dual-channel flags, current
        ' head, production mode, polling and any stress setup, then reports completion.
        Try

            ' Cut to one entry; the next run grows it again.
            ReDim HeadStates(0)

            If MovedToAltSite Then
                MechDriver.LoadOnTest()
                MovedToAltSite = False
            End If
            CurHdw.DualChanMode = False
            Quasi.CaptureBothChannels = False

            ' After an abort on a real head the current head is left where the run stopped;
            ' otherwise the head selected before the run is restored.
            If Not AbortTest Or Quasi.CurrentHead < 0 Then
                Quasi.CurrentHead = CShort(SaveCurrentHead)
            End If
            Quasi.ProductionMode = False
            HOptManager.PausePolling(SaveDPoll)
            If BeepOnTestEnd And (Quasi.SecurityLevel <> 0) Then
                QSTBeep(250)
            End If

            ' When a stress setup is active, its parameters are restored and the setup reset to
            ' the null setup.
            If (SysParams.SysVolatileCurrent IsNot SysParams.SysVolatileNull) Then
                SysParams.SysVolatileCurrent.Stress.RunStress2(clsStress.StressMode.strrestoreparams)
                SysParams.SysVolatileCurrent = SysParams.SysVolatileNull
                Quasi.ReadBias = Quasi.ReadBias
            End If

            RaiseEvent ProductionTestComplete()

            ' The completion banner is shown only when no mechanical driver is named.
            If MechDriver.CurDriverName = "" Then
                If Quasi.AbortTest Then
                    gModMain.NotifyProductionComplete("ABORTED", Color.Red.ToArgb)
                Else
                    gModMain.NotifyProductionComplete("COMPLETE", Color.LimeGreen.ToArgb)
                End If
            End If

            RaiseNewInfoAvailable()

        Catch ex As Exception
            ExceptionHandler("PostRunTest ", ex, ErrModID)
        End Try


    End Sub

    ''' <summary>
    ''' Copies the values saved for this entry into slots 0 and 1 of each adaptive and dependency
    ''' variable, by list position, so both channels start from the head's values. A head's first
    ''' test restores nothing, because Initialize left the lists empty; an index outside HeadStates
    ''' is ignored.
    ''' </summary>
    Private Sub RestoreAdaptiveVarsState(ByRef idx As Short)

        If idx < 0 Or idx > UBound(HeadStates) Then
            Return
        End If
        Dim j As Short
        For j = 0 To HeadStates(idx).hsAdaptiveVars.Count - 1
            NormParams.AdaptiveVars(j).Var_Val(0) = HeadStates(idx).hsAdaptiveVars(j)
            NormParams.AdaptiveVars(j).Var_Val(1) = NormParams.AdaptiveVars(j).Var_Val(0)
        Next

        For j = 0 To HeadStates(idx).hsDependencyVars.Count - 1
            NormParams.DependencyVars(j).Var_Val(0) = HeadStates(idx).hsDependencyVars(j)
            NormParams.DependencyVars(j).Var_Val(1) = NormParams.DependencyVars(j).Var_Val(0)
        Next

    End Sub

    ''' <summary>
    ''' Saves each adaptive and dependency variable's value from the head's own channel slot,
    ''' replacing the previous snapshot; positions must match NormParams' lists for
    ''' RestoreAdaptiveVarsState to put them back.
    ''' </summary>
    Private Sub StoreAdaptiveVarsState(ByRef idx As Short, ByRef ChanNum As Short)
        If idx < 0 Or idx > UBound(HeadStates) Then
            Exit Sub
        End If

        HeadStates(idx).hsAdaptiveVars.Clear()
        Dim j As Short
        For j = 0 To NormParams.AdaptiveVars.Count - 1
            HeadStates(idx).hsAdaptiveVars.Add(NormParams.AdaptiveVars(j).Var_Val(ChanNum))
        Next

        HeadStates(idx).hsDependencyVars.Clear()
        For j = 0 To NormParams.DependencyVars.Count - 1
            HeadStates(idx).hsDependencyVars.Add(NormParams.DependencyVars(j).Var_Val(ChanNum))
        Next


    End Sub

    ''' <summary>
    ''' Returns True when TestPreamp is on and communication cannot be verified, after warning,
    ''' setting AbortTest and clearing results; RunTest stops on True.
    ''' </summary>
    Private Function VerifyPreampCommunication() As Boolean

        Dim PreAmpOK As Boolean = False

        If TestPreamp AndAlso Not Quasi.VerifyPreampCommunication() Then
            gUserMsgBox("Unable to Verify Preamp Communication. Check connection.", MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal, "Quasi 97", 0)
            Quasi.AbortTest = True 'some kind of catastropic event has occured, so get out.
            ClearResults()
            PreAmpOK = True
        End If

        Return PreAmpOK

    End Function

    ''' <summary>
    ''' copies the raw data from each of the internally run tests and loads it into the main test
    ''' </summary>
    ''' <param name="TestKey"></param>
    ''' <remarks></remarks>
    Private Sub CopyRawData(ByRef TestKey As String)
        ' Appends every data column of a legacy test's first result to CurResult.Data, named
        ' "TestID.UserName.column". Rows are shared by all tests and added as needed, so row n
        ' holds point n of each test. Example: a test with 3 columns and 100 points adds 3 columns
        ' and grows the table to at least 100 rows.
        Dim i As Short
        Dim j As Short
        Dim k As Short
        Dim testname As String = ""
        Dim rslt As Object

        Try

            Dim tw As TestShell = Quasi.TestListLegacy(TestKey)
            testname = tw.TestID & "." & tw.UserName

            If OptParams.LogRawData = False Then
                Exit Sub
            End If

            rslt = tw.TestPtr
            If (rslt.colResults.count >= rslt.NumberOfSetupsRun) And (OptParams.IsTestAvailbleForRawDataLogging(tw)) Then
                Dim nrslt As Result = rslt.colResults(1)
                Dim DestData(,) As Object = nrslt.GetVariantArray(nrslt.data)

                ' UBound of the first dimension is the last point index, so -1 means no points.
                If UBound(DestData) > -1 Then

                    With CurResult.Data
                        For i = 1 To rslt.DataColumns.count
                            .Columns.Add(testname & "." & rslt.DataColumns(i))
                            ' The source array is 0-based in columns while DataColumns is 1-based.
                            k = CShort(i - 1)
                            j = CShort(.Columns.Count - 1)

                            'give me enough rows on the table to hold the results
                            While .Rows.Count - 1 < UBound(DestData)
                                .Rows.Add()
                            End While

                            'copy the column of DestData into the new column
                            For n As Short = 0 To UBound(DestData)
                                .Rows(n)(j) = DestData(n, k)

                            Next
                        Next

                    End With

                End If
            End If

        Catch ex As Exception
            ExceptionHandler("CopyRawData ", ex, ErrModID)

        End Try

    End Sub

    ''' <summary>
    ''' Same as CopyRawData for .NET tests: the first result's data table is read, k still being 0,
    ''' and its columns are appended with their types as "TestID.UserName. column". Transfer
    ''' function tests follow LogTransferRawData and others LogRawData.
    ''' </summary>
    <ComVisible(False)>
    Private Sub CopyRawDataNET(ByRef CurrentTest As clsQSTTestNET)
        Dim i As Integer 'rows
        Dim j As Integer 'columns
        Dim k As Integer 'result index, then destination column
        Dim testname As String = CurrentTest.TestID & "." & CurrentTest.UserName

        'exclude tests that have not been selected
        If Not ((TypeOf CurrentTest Is TransferFunctionTest) AndAlso Not OptParams.LogTransferRawData OrElse (Not TypeOf CurrentTest Is TransferFunctionTest) AndAlso Not OptParams.LogRawData) Then
            If CurrentTest.colResults.Count > 0 And OptParams.IsTestAvailbleForRawDataLogging(CurrentTest) Then
                Try
                    Dim DestData As DataTable

                    DestData = CurrentTest.colResults(k).Data
                    With CurResult.Data
                        For j = 0 To DestData.Columns.Count - 1
                            .Columns.Add(testname & ". " & DestData.Columns(j).ColumnName, DestData.Columns(j).DataType)
                            k = CurResult.Data.Columns.Count - 1

                            'give me enough rows on the table to hold the results
                            While .Rows.Count < DestData.Rows.Count
                                .Rows.Add()
                            End While

                            'copy the column of DestData into the new column
                            For i = 0 To DestData.Rows.Count - 1
                                .Rows(i)(k) = DestData.Rows(i)(j)

                            Next
                        Next

                    End With
                Catch ex As Exception
                    ExceptionHandler("CopyRawDataNet ", ex, ErrModID)

                End Try

            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds each parameter of a legacy result as "UserName.name - TestID" with its value, name from
    ''' column 0 and value from column 1; user name Run1, parameter Bias and test ID QST give
    ''' "Run1.Bias - QST".
    ''' </summary>
    Private Sub CopyParameters(ByRef TestKey As String, ByRef FromParams As Object, ByRef ToParams As List(Of KeyValuePair(Of String, Object)))
        Dim j As Short
        Dim tname As String

        Try

            Dim rsltprmsstr = " - " & Quasi.TestListLegacy(TestKey).TestID
            tname = Quasi.TestListLegacy(TestKey).UserName & "."

            For j = 0 To FromParams.UpperBound(1)
                Dim kvp As New KeyValuePair(Of String, Object)(tname & FromParams.Value(j, 0) & rsltprmsstr, FromParams(j, 1))
                ToParams.Add(kvp)

            Next


        Catch ex As Exception
            ExceptionHandler("CopyParameters ", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Same naming as CopyParameters for a .NET result's key/value list.
    ''' </summary>
    Private Sub CopyParametersNET(ByRef T As clsQSTTestNET, ByRef FromParams As List(Of KeyValuePair(Of String, Object)), ByRef ToParams As List(Of KeyValuePair(Of String, Object)))
        Dim j As Short
        Dim tname As String

        Try

            Dim rsltprmsstr = " - " & T.TestID
            tname = T.UserName & "."

            For j = 0 To FromParams.Count - 1
                Dim kvp As New KeyValuePair(Of String, Object)(tname & FromParams(j).Key & rsltprmsstr, FromParams(j).Value)
                ToParams.Add(kvp)

            Next


        Catch ex As Exception
            ExceptionHandler("CopyParametersNet ", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Appends each statistics row of a legacy result to the head's result table, named
    ''' "UserName.result - TestID", the name FillVariables looks for. Only value columns 1 to 7 are
    ''' copied: with upper bound 9, columns 8 and 9 are dropped, and a table with only the name
    ''' column adds nothing.
    ''' </summary>
    Private Sub CopyStatistics(ByRef TestKey As String, ByRef frmRslt As Object, ByRef toRslt As DataTable)
        Dim h As Short
        Dim j As Short
        Dim testname As String
        Dim row As DataRow

        Try
            Dim rsltstr = " - " & Quasi.TestListLegacy(TestKey).TestID
            testname = Quasi.TestListLegacy(TestKey).UserName & "."

            Dim limt As Short = frmRslt.UpperBound(2)
            If limt > 7 Then
                limt = 7
            End If

            If limt > 0 Then

                For h = 0 To frmRslt.UpperBound(1)
                    row = toRslt.NewRow

                    row(0) = testname & CStr(frmRslt.Value(h, 0)) & rsltstr

                    For j = 1S To limt
                        row.Item(j) = frmRslt.Value(h, j)
                    Next
                    toRslt.Rows.Add(row)
                Next

            Else
                'do nothing because there is no data

            End If

        Catch ex As Exception
            ExceptionHandler("CopyStatistics", ex, ErrModID)

        End Try


    End Sub

    ''' <summary>
    ''' Same as CopyStatistics for a .NET DataTable; the column bound is Columns.Count - 1.
    ''' </summary>
    Private Sub CopyStatisticsNet(ByRef T As clsQSTTestNET, ByRef frmRslt As DataTable, ByRef toRslt As DataTable)
        Dim h As Short
        Dim j As Short
        Dim testname As String
        Dim row As DataRow

        Try
            Dim rsltstr = " - " & T.TestID
            testname = T.UserName & "."

            Dim limt As Short = CShort(frmRslt.Columns.Count - 1)
            If limt > 7 Then
                limt = 7
            End If

            If limt > 0 Then

                For h = 0 To frmRslt.Rows.Count - 1
                    row = toRslt.NewRow

                    row(0) = testname & frmRslt.Rows(h)(0).ToString & rsltstr

                    For j = 1S To limt
                        row(j) = frmRslt.Rows(h)(j)
                    Next
                    toRslt.Rows.Add(row)
                Next

            Else
                'do nothing because there is no data

            End If

        Catch ex As Exception
            ExceptionHandler("CopyStatisticsNET ", ex, ErrModID)

        End Try


    End Sub

    ''' <summary>
    ''' copies the results from the page to the grading array
    ''' 
    ''' </summary>
    Private Sub CopyGrades(ByRef TestKey As String, ByRef frmGrade As Object, ByRef toGrade As List(Of TestGradeType))
        ' Appends each grade row of a legacy result as a TestGradeType, its name prefixed
        ' "TestID.UserName." when a key is given and its head set to the current head's label from
        ' hdSelect, or "Static" for head -1. SynchGrades calls it once for the tally and once for
        ' GradeSummary.
        Dim h As Short
        Dim tw As TestGradeType
        Dim tname As String = ""

        Try

            If TestKey <> "" Then

                tname = Quasi.TestListLegacy(TestKey).TestID & "." & Quasi.TestListLegacy(TestKey).UserName
            End If

            Dim cnt As Short = toGrade.Count

            For h = 0 To frmGrade.UpperBound(1)
                tw = New TestGradeType(frmGrade.Value(h, Grading.grdResultGradeEnum.grName), frmGrade.Value(h, Grading.grdResultGradeEnum.grResult), _
                                       frmGrade.Value(h, Grading.grdResultGradeEnum.grStat), frmGrade.Value(h, Grading.grdResultGradeEnum.grOper), _
                                       frmGrade.Value(h, Grading.grdResultGradeEnum.grValue), frmGrade.Value(h, Grading.grdResultGradeEnum.grGradeName))

                If TestKey <> "" Then
                    tw.ResName = tname & "." & frmGrade.Value(h, Grading.grdResultGradeEnum.grName)
                End If

                If Quasi.CurrentHead <> -1 Then
                    tw.Head = CStr(OptParams.hdSelect(Quasi.CurrentHead, Options.HDSelEnum.HDLabelNew))
                Else
                    tw.Head = "Static"
                End If


                toGrade.Add(tw)

            Next

        Catch ex As Exception
            ExceptionHandler("CopyGrades", ex, ErrModID)

        End Try

    End Sub

    ''' <summary>
    ''' Same as CopyGrades for .NET grades, which are cloned so renaming them leaves the test's own
    ''' grades unchanged.
    ''' </summary>
    Private Sub CopyGradesNET(ByVal TestKey As String, ByRef frmGrade As List(Of TestGradeType), ByRef toGrade As List(Of TestGradeType))
        Dim h As Short
        Dim tname As String = ""

        Try

            If TestKey <> "" Then

                tname = Quasi.TestListLegacy(TestKey).TestID & "." & Quasi.TestListLegacy(TestKey).UserName
            End If

            For h = 0 To frmGrade.Count - 1

                Dim tw = DirectCast(frmGrade(h).Clone, TestGradeType)

                If TestKey <> "" Then
                    tw.ResName = tname & "." & frmGrade(h).ResName
                End If

                If Quasi.CurrentHead <> -1 Then
                    tw.Head = CStr(OptParams.hdSelect(Quasi.CurrentHead, Options.HDSelEnum.HDLabelNew))
                Else
                    tw.Head = "Static"
                End If

                toGrade.Add(tw)

            Next

        Catch ex As Exception
            ExceptionHandler("CopyGradesNET ", ex, ErrModID)

        End Try

    End Sub

    ''' <summary>
    ''' updates all of the production monitors that are enabled for display on the info bar of the main form
    ''' by calling CheckMonitor on the registered owner of each gauge
    ''' </summary>
    ''' <param name="updateFreq"></param>
    ''' <remarks></remarks>
    Public Sub DoProductionDisplay(Optional ByVal updateFreq As GaugeUpdateFreqE = GaugeUpdateFreqE.everycycle)

        ' Gauges are sorted by display index so displayed ones come first, and the loop stops at
        ' the first with 1000 or more. A gauge is refreshed when the trigger shares a bit with its
        ' frequency, after more than 60 s with the minute bit, or after more than 3600 s with the
        ' hour bit. Example: frequency 8 called with everyhd (1) shares no bit, so it refreshes
        ' only once a minute has passed. The value comes from the owner's CheckMonitor.
        Try

            'sort the gauges by display order on the display screen
            GaugesAvailable.Sort(Function(a, b) a.eProdDisplayIDX.CompareTo(b.eProdDisplayIDX))

            Dim i As Short
            Dim j As Short
            For i = 0 To GaugesAvailable.Count - 1
                j = GaugesAvailable(i).eProdDisplayIDX
                If j >= 1000 Then
                    Exit For
                End If

                Dim success As Boolean = False
                Dim val As Integer = CInt(GaugesAvailable(i).eUpdateFreq)

                If (updateFreq And val) Then 'this is same command
                    success = True

                Else
                    ' DateDiff with DateInterval.Second counts whole seconds since the last
                    ' refresh.
                    Dim timediff As Double = DateDiff(DateInterval.Second, GaugesAvailable(i).eLastUpdate, Now())
                    If ((timediff > 60.0) And (val And GaugeUpdateFreqE.everyminute)) Then
                        success = True

                    Else
                        If ((timediff > 3600) And (val And GaugeUpdateFreqE.everyhour)) Then
                            success = True
                        End If

                    End If
                End If
                If success Then
                    With ProductionMonitors(j)

                        .GaugeValue = GaugesAvailable(i).eCallBackPTR.CheckMonitor(GaugesAvailable(i).eGaugeName)
                        GaugesAvailable(i).eLastUpdate = Now
                    End With
                End If
            Next

            RaiseEvent RefreshProductionDisplay()

        Catch ex As Exception
            ExceptionHandler("DoProductionDisplayNew ", ex, ErrModID)

        End Try

    End Sub

    ''' <summary>
    ''' Re-links gauges to display slots after ProductionDisplayControlArr changes: each gauge is
    ''' first marked hidden (1000), the gauge matching each control gets that control's index, and
    ''' ProductionMonitors is rebuilt with one item per control in the same order. With no gauges
    ''' registered, nothing is rebuilt.
    ''' </summary>
    Friend Sub RebindProdDisplayArray()
        Dim i As Short
        Dim j As Short

        If Not (GaugesAvailable.Count = 0) Then
            For i = 0 To GaugesAvailable.Count - 1
                GaugesAvailable(i).eProdDisplayIDX = 1000
            Next
            ProductionMonitors.Clear()


            For i = 0 To ProductionDisplayControlArr.Count - 1
                j = -1
                j = CShort(GaugesAvailable.FindIndex(Function(o As AvailGaugeItem) o.eGaugeName = ProductionDisplayControlArr(i).CallName))
                If (j >= 0) Then
                    GaugesAvailable(j).eProdDisplayIDX = i
                End If
                ProductionMonitors.Add(New ProdDisplayItem() With {.DisplayName = ProductionDisplayControlArr(i).DisplayName})
            Next

            RaiseEvent RefreshProductionDisplay()
        End If


    End Sub

    ''' <summary>
    ''' Opens its own connection to the given file with the ACE OLE DB provider and returns the
    ''' Setup numbers in the TestSequencer table in ascending order. An empty path gives an empty
    ''' list, and an error gives the numbers read so far.
    ''' </summary>
    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Dim DBPTR As OleDbConnection = Nothing
        Dim DBSet As New OleDbConnectionStringBuilder
        Dim DBCmd As New OleDbCommand
        Dim DBReader As OleDbDataReader = Nothing
        Dim SetList As New List(Of Short)


        'lists the setups stored in the data base
        If (NewDBase <> "") Then
            Try

                DBPTR = New OleDbConnection
                '    Use oleDB so it can read Access, SQL, Oracle, etc

                DBSet.Provider = "Microsoft.ACE.OLEDB.12.0"
                DBSet.DataSource = NewDBase
                DBPTR.ConnectionString = DBSet.ConnectionString
                DBPTR.Open()

                ' list all of the sets, one set per head
                DBCmd.CommandText = "SELECT Setup FROM TestSequencer ORDER BY Setup"
                DBCmd.Connection = DBPTR
                DBReader = DBCmd.ExecuteReader()
                While DBReader.Read()
                    SetList.Add(CShort(CInt(DBReader("Setup"))))

                End While
            Catch ex As Exception
                ExceptionHandler("CheckRecords ", ex, ErrModID)
            Finally
                If DBReader IsNot Nothing Then
                    DBReader.Close()
                End If
                ' State is tested as a number, so any state other than Closed closes the
                ' connection.
                If (DBPTR IsNot Nothing) AndAlso (DBPTR.State) Then
                    DBPTR.Close()
                End If
            End Try
        End If
        Return SetList

    End Function


    ''' <summary>
    ''' overrides default abstract
    ''' clears results 
    ''' </summary>
    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)

        ' GradeSummary is emptied with the results because it collects the grades of those
        ' results.
        colResults.Clear()

        GradeSummary.Clear()


        RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph As Short
        Get
            Return 0S

        End Get
    End Property
    Public Overrides ReadOnly Property TestNotAvailable As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property ContainsResultPerCycle As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector As UInteger
        Get
            Return 72UI

        End Get
    End Property

    Public Overrides Sub RemoveRecord()
        Throw New NotImplementedException("RemoveRecord")

    End Sub

    ''' <summary>
    ''' Loads settings only for the global TestSeq instance with a database set; each table is read
    ''' in its own Try, so one failing table leaves the others loaded. Test names and setups become
    ''' keys through Quasi.TestObj; a sequence entry whose test is not found keeps the name as its
    ''' key, which StoreParameters writes back with setup 1.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim nme As String = ""
        Dim tset As Short
        Dim tw As TestShell

        If (Me Is TestSeq) AndAlso dbPTR IsNot Nothing Then
            Try

                dbPTR.Open()

                Try
                    Dim dbCmd As New OleDbCommand("SELECT * FROM TestSequencer", dbPTR)
                    Dim dataRdr As OleDbDataReader = dbCmd.ExecuteReader

                    If dataRdr.Read Then

                        BeepOnTestEnd = CBool(dataRdr("BeepOnTestEnd"))
                        _Cycles = CShort(dataRdr("Cycles"))
                        DisplayPlots = CBool(dataRdr("DisplayPlots"))
                        CalibReqd = CBool(dataRdr("CalibReqd"))
                        PreTestEna = CBool(dataRdr("PreTestEna"))
                        PreTestAtBias = CSng(dataRdr("PreTestAtBias"))
                        MinRes = CSng(dataRdr("MinRes"))
                        MaxRes = CSng(dataRdr("MaxRes"))
                        TestPreamp = CBool(dataRdr("TestPreamp"))
                        EarlyAbortOnFailure = CBool(dataRdr("EarlyAbortOnFailure"))
                        CustomResOmitNoMatch = CBool(dataRdr("CustomResOmitNoMatch"))
                        IgnoreErrors = CBool(dataRdr("IgnoreErrors"))
                        SkipOnClampActive = CBool(dataRdr("SkipOnClampActive"))

                    End If

                Catch ex As Exception
                    ExceptionHandler("RestoreParameters1 ", ex, ErrModID)

                End Try

                Try
                    Dim dbCmd2 As New OleDbCommand("SELECT * FROM TestSequencerVariables", dbPTR)
                    Dim dataRdr2 As OleDbDataReader = dbCmd2.ExecuteReader

                    Dim vitem As CustVarItem
                    CustomVariables.Clear()
                    While dataRdr2.Read
                        vitem = New CustVarItem

                        If Not IsDBNull(dataRdr2("Test")) Then
                            nme = CStr(dataRdr2("Test"))
                        End If
                        If Not IsDBNull(dataRdr2("TestSetup")) Then
                            tset = CShort(dataRdr2("TestSetup"))
                        End If

                        If (nme = "") OrElse (nme = "Constant") Then
                            vitem.TestKey = nme
                        Else
                            tw = Quasi.TestObj(nme, tset)
                            If tw IsNot Nothing Then
                                vitem.TestKey = tw.Key
                            End If
                        End If

                        If Not IsDBNull(dataRdr2("Name")) Then
                            vitem.varname = CStr(dataRdr2("Name"))
                        End If

                        vitem.ResultName = CStr(dataRdr2("Result"))
                        ' The statistic is stored by name and turned back into a column index
                        ' here.
                        vitem.StatIDX = CByte(ResultNet.GetStatColumnIDXbyName(CStr(dataRdr2("Stat"))))
                        vitem.minval = dataRdr2("MinVal")
                        vitem.Maxval = dataRdr2("MaxVal")

                        CustomVariables.Add(vitem)

                    End While
                Catch ex As Exception
                    ExceptionHandler("RestoreParameters2 ", ex, ErrModID)

                End Try

                CustomResults.Clear()
                Try
                    Dim dbCmd3 As New OleDbCommand("SELECT * FROM TestSequencerCustomRes ORDER BY SortIndex", dbPTR)
                    Dim dataRdr3 As OleDbDataReader = dbCmd3.ExecuteReader
                    Dim vitem As CustResItem

                    While dataRdr3.Read
                        vitem = New CustResItem
                        If Not IsDBNull(dataRdr3("Formula")) Then
                            ' Formulas are converted to the parser's syntax as they are read.
                            vitem.resultformula = ConvertToNewSyntax(CStr(dataRdr3("Formula")))
                        End If

                        If Not IsDBNull(dataRdr3("Name")) Then
                            vitem.ResultName = CStr(dataRdr3("Name"))
                        End If

                        vitem.resultEnable = CBool(dataRdr3("Enable"))
                        vitem.resultStaticHead = CBool(dataRdr3("StaticHead"))

                        CustomResults.Add(vitem)

                    End While

                Catch ex As Exception
                    ExceptionHandler("RestoreParameters3 ", ex, ErrModID)

                End Try
                TestSequence.Clear()
                AltTestSequence.Clear()
                Try
                    Dim dbCmd4 As New OleDbCommand("SELECT * FROM TestSequencerTests ORDER BY SortIndex", dbPTR)
                    Dim dataRdr4 As OleDbDataReader = dbCmd4.ExecuteReader
                    Dim vitem As TestSeqItem

                    While dataRdr4.Read
                        vitem = New TestSeqItem
                        If Not IsDBNull(dataRdr4("Test")) Then
                            nme = CStr(dataRdr4("Test"))
                            tset = CShort(dataRdr4("TestSetup"))
                        End If

                        tw = Quasi.TestObj(nme, tset)
                        If tw IsNot Nothing Then
                            vitem.TestKey = tw.Key
                        Else
                            vitem.TestKey = nme
                        End If


                        vitem.Enable = CBool(dataRdr4("Enable"))
                        vitem.RetestOnFail = CBool(dataRdr4("ReTestEnable"))
                        ' RunAtAlt splits the single table into the two sequences, each kept in
                        ' SortIndex order.
                        If CBool(dataRdr4("RunAtAlt")) Then
                            AltTestSequence.Add(vitem)
                        Else
                            TestSequence.Add(vitem)
                        End If

                    End While


                Catch ex As Exception
                    ExceptionHandler("RestoreParameters4 ", ex, ErrModID)

                End Try

                ProductionDisplayControlArr.Clear()
                Try
                    Dim dbCmd4 As New OleDbCommand("SELECT * FROM TestSequencerDisplay ORDER BY SortIndex", dbPTR)
                    Dim dataRdr4 As OleDbDataReader = dbCmd4.ExecuteReader
                    Dim vitem As ProdDisplayCTRL

                    While dataRdr4.Read
                        vitem = New ProdDisplayCTRL

                        If Not IsDBNull(dataRdr4("DisplayName")) Then
                            vitem.DisplayName = CStr(dataRdr4("DisplayName"))
                        End If

                        vitem.CallName = CStr(dataRdr4("CallName"))

                        ProductionDisplayControlArr.Add(vitem)

                    End While

                    ' Rebinding after the controls are loaded gives ProductionMonitors one slot
                    ' per control.
                    RebindProdDisplayArray()

                    If Quasi.ProdMonTest IsNot Nothing Then
                        Quasi.ProdMonTest.ReRegisterResults()

                    End If

                Catch ex As Exception
                    ExceptionHandler("RestoreParameters Production CTRL ", ex, ErrModID)

                End Try
                ' Done last, after the custom results are loaded, so their names are registered.
                RegisterMyResults()

            Catch ex As Exception
                ExceptionHandler("RestoreParameters ", ex, ErrModID)

            Finally
                If dbPTR.State Then
                    dbPTR.Close()
                End If
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Builds the connection but does not open it; an empty name clears it, which turns
    ''' RestoreParameters and StoreParameters off. Results are cleared either way.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
            Dim DBSet As New OleDbConnectionStringBuilder
            Dim DBCmd As New OleDbCommand

            If NewDBase = "" Then
                dbPTR = Nothing

            Else
                'Use oleDB so it can read Access, SQL, Oracle, etc
                'the other tests use their local data base structures so they do not 
                'overlap with the global one
                dbPTR = New OleDbConnection

                DBSet.Provider = "Microsoft.ACE.OLEDB.12.0"
                DBSet.DataSource = NewDBase
                dbPTR.ConnectionString = DBSet.ConnectionString
            End If

            colResults.Clear()

        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModID)
        End Try

    End Sub


    ''' <summary>
    ''' Rewrites each sequencer table from memory, only for the global TestSeq with a database, by
    ''' deleting all rows and inserting the current items, each table in its own Try. SortIndex is
    ''' the list position, so RestoreParameters' ORDER BY SortIndex gives the same order back.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        Dim nmetest As String = ""
        Dim nmesetup As Short
        Dim idx As Short
        Dim tw As TestShell
        Dim dbCmd As OleDbCommand

        If (Me Is TestSeq) AndAlso (dbPTR IsNot Nothing) Then
            Try

                dbPTR.Open()

                Try
                    dbCmd = New OleDbCommand("DELETE * FROM TestSequencer", dbPTR)
                    dbCmd.ExecuteNonQuery()


                    dbCmd.CommandText = "SELECT * FROM TestSequencer"
                    ' The settings row is written through a data adapter whose insert command the
                    ' command builder derives from this SELECT.
                    Dim dbAdapter As New OleDbDataAdapter(dbCmd)
                    Dim dbCmdBuilder As New OleDbCommandBuilder(dbAdapter)
                    Dim rstable As New DataTable

                    dbAdapter.InsertCommand = dbCmdBuilder.GetInsertCommand()
                    dbAdapter.Fill(rstable)
                    rstable.Rows.Add()

                    With rstable.Rows(0)
                        .Item("BeepOnTestEnd") = BeepOnTestEnd
                        .Item("Cycles") = _Cycles
                        .Item("DisplayPlots") = DisplayPlots
                        .Item("CalibReqd") = CalibReqd
                        .Item("PreTestEna") = PreTestEna
                        .Item("PreTestAtBias") = PreTestAtBias
                        .Item("MinRes") = MinRes
                        .Item("MaxRes") = MaxRes
                        .Item("TestPreamp") = TestPreamp
                        .Item("EarlyAbortOnFailure") = EarlyAbortOnFailure
                        .Item("CustomResOmitNoMatch") = CustomResOmitNoMatch
                        .Item("IgnoreErrors") = IgnoreErrors
                        .Item("SkipOnClampActive") = SkipOnClampActive
                    End With
                    dbAdapter.Update(rstable)

                Catch ex As Exception
                    ExceptionHandler("StoreParameters1 ", ex, ErrModID)

                End Try

                Try
                    dbCmd = New OleDbCommand("DELETE * FROM TestSequencerVariables", dbPTR)
                    dbCmd.ExecuteNonQuery()

                    For idx = 0 To CustomVariables.Count - 1
                        Dim testkey As String = CustomVariables(idx).TestKey

                        ' Unbound and constant variables are stored with setup -1; a bound test
                        ' that can no longer be found is stored with an empty name and setup -1.
                        If (testkey = "Constant") OrElse (testkey = "") Then
                            nmetest = CustomVariables(idx).TestKey
                            nmesetup = -1S

                        Else
                            'make sure current Test actually exists
                            Try
                                tw = Quasi.TestListLegacy(CustomVariables(idx).TestKey)
                                nmetest = tw.TestID
                                nmesetup = tw.Setup
                            Catch ex As Exception
                                ExceptionHandler("StoreParameters2 ", ex, ErrModID)
                                nmetest = ""
                                nmesetup = -1S
                            End Try

                        End If

                        ' OleDb binds ? placeholders by position, so the parameters must be added
                        ' in the column order of the INSERT.
                        dbCmd.CommandText = "INSERT INTO TestSequencerVariables " _
                            & "(Test,Testsetup,Result,Stat,MinVal,MaxVal,Name) VALUES (?, ?, ?, ?, ?, ?, ?)"
                        dbCmd.Parameters.Clear()
                        dbCmd.Parameters.AddWithValue("@Test", If(nmetest, ""))
                        dbCmd.Parameters.AddWithValue("@Testsetup", nmesetup)
                        dbCmd.Parameters.AddWithValue("@Result", If(CustomVariables(idx).ResultName, ""))
                        dbCmd.Parameters.AddWithValue("@Stat", ResultNet.GetStatColumnNameByIDX(CustomVariables(idx).StatIDX))
                        dbCmd.Parameters.AddWithValue("@MinVal", CStr(CustomVariables(idx).minval & ""))
                        dbCmd.Parameters.AddWithValue("@MaxVal", CStr(CustomVariables(idx).Maxval & ""))
                        dbCmd.Parameters.AddWithValue("@Name", If(CustomVariables(idx).varname, ""))
                        dbCmd.ExecuteNonQuery()

                    Next

                Catch ex As Exception
                    ExceptionHandler("StoreParameters2 ", ex, ErrModID)

                End Try

                Try
                    dbCmd = New OleDbCommand("DELETE * FROM TestSequencerCustomRes", dbPTR)
                    dbCmd.ExecuteNonQuery()

                    For idx = 0 To CustomResults.Count - 1
                        'insert the custom formula into the test sequencer

                        dbCmd.CommandText = "INSERT INTO TestSequencerCustomRes " _
                        & "(Formula,Name,Enable,StaticHead,SortIndex) VALUES (?, ?, ?, ?, ?)"
                        dbCmd.Parameters.Clear()
                        dbCmd.Parameters.AddWithValue("@Formula", If(CustomResults(idx).resultformula, ""))
                        dbCmd.Parameters.AddWithValue("@Name", If(CustomResults(idx).ResultName, ""))
                        dbCmd.Parameters.AddWithValue("@Enable", CustomResults(idx).resultEnable)
                        dbCmd.Parameters.AddWithValue("@StaticHead", CustomResults(idx).resultStaticHead)
                        dbCmd.Parameters.AddWithValue("@SortIndex", CInt(idx))
                        dbCmd.ExecuteNonQuery()

                    Next
                Catch ex As Exception
                    ExceptionHandler("StoreParameters3 ", ex, ErrModID)

                End Try

                Try
                    dbCmd = New OleDbCommand("DELETE * FROM TestSequencerTests", dbPTR)
                    dbCmd.ExecuteNonQuery()

                    Dim tests As List(Of TestSeqItem)()

                    tests = {TestSequence, AltTestSequence}
                    ' Both sequences go into one table, the site told apart by RunAtAlt, each with
                    ' SortIndex counting from 0.
                    For j = 0S To 1S

                        For idx = 0 To tests(j).Count - 1
                            If Quasi.TestListLegacy.ContainsKey(tests(j)(idx).TestKey) Then
                                tw = Quasi.TestListLegacy(tests(j)(idx).TestKey)
                                nmetest = tw.TestID
                                nmesetup = tw.Setup

                            Else
                                ' A test not in the list is stored under its key with setup 1,
                                ' matching how RestoreParameters keeps unresolved names.
                                nmetest = tests(j)(idx).TestKey
                                nmesetup = 1S

                            End If

                            dbCmd.CommandText = "INSERT INTO TestSequencerTests(Test,TestSetup,Enable,SortIndex,ReTestEnable,RunAtAlt) VALUES (?, ?, ?, ?, ?, ?)"
                            dbCmd.Parameters.Clear()
                            dbCmd.Parameters.AddWithValue("@Test", If(nmetest, ""))
                            dbCmd.Parameters.AddWithValue("@TestSetup", nmesetup)
                            dbCmd.Parameters.AddWithValue("@Enable", tests(j)(idx).Enable)
                            dbCmd.Parameters.AddWithValue("@SortIndex", CInt(idx))
                            dbCmd.Parameters.AddWithValue("@ReTestEnable", tests(j)(idx).RetestOnFail)
                            dbCmd.Parameters.AddWithValue("@RunAtAlt", j = 1S)
                            dbCmd.ExecuteNonQuery()

                            tw = Nothing

                        Next idx

                    Next j
                Catch ex As Exception
                    ExceptionHandler("StoreParameters4 ", ex, ErrModID)

                End Try

                Try
                    dbCmd = New OleDbCommand("DELETE * FROM TestSequencerDisplay", dbPTR)
                    dbCmd.ExecuteNonQuery()

                    For idx = 0 To ProductionDisplayControlArr.Count - 1
                        'insert the Production display fields
                        dbCmd.CommandText = "INSERT INTO TestSequencerDisplay " _
                            & "(SortIndex,DisplayName,CallName) VALUES (?, ?, ?)"
                        dbCmd.Parameters.Clear()
                        dbCmd.Parameters.AddWithValue("@SortIndex", CInt(idx))
                        dbCmd.Parameters.AddWithValue("@DisplayName", If(ProductionDisplayControlArr(idx).DisplayName, ""))
                        dbCmd.Parameters.AddWithValue("@CallName", If(ProductionDisplayControlArr(idx).CallName, ""))
                        dbCmd.ExecuteNonQuery()

                    Next idx
                Catch ex As Exception
                    ExceptionHandler("StoreParameters5 ", ex, ErrModID)

                End Try


            Catch ex As Exception
                ExceptionHandler("StoreParameters ", ex, ErrModID)
            Finally
                If dbPTR.State Then
                    dbPTR.Close()
                End If
            End Try

            If OptParams IsNot Nothing Then
                OptParams.LoggingGridChanged = True

            End If

        End If

    End Sub

    Public Overrides ReadOnly Property TestID As String
        Get
            Return "Production"

        End Get
    End Property

    ''' <summary>
    ''' Makes each head's result carry the same row names and parameter keys as the first head's. On
    ''' the first head the distinct names and the keys are kept in Static locals, per instance
    ''' across calls. Later, names absent from this result are added as rows holding only the name,
    ''' and parameters are compared in order up to the first differing key, from where the kept keys
    ''' are appended with empty values. Example: kept [a,b,c], present [a,b]: c is appended. Skipped
    ''' entirely under SelectLoggedResults.
    ''' </summary>
    Private Sub FillInTheBlanks(ByRef rslt As ResultNet, firstheadrun As Boolean)
        Static LastFilledRsltName As New DataTable
        Static LastFilledParamName As New List(Of String)
        Dim i As Integer

        Try

            If OptParams.SelectLoggedResults Then
                Exit Sub
            End If

            If firstheadrun Then
                LastFilledRsltName = New DataView(rslt.Results).ToTable(True, "Name")
                LastFilledParamName.Clear()
                For i = 0 To rslt.Parameters.Count - 1
                    LastFilledParamName.Add(rslt.Parameters(i).Key)
                Next i
            Else
                ' Except with DataRowComparer compares rows by value, giving the kept names
                ' missing from this result.
                Dim difRows = LastFilledRsltName.Select().Except(New DataView(rslt.Results).ToTable(True, "Name").Select(), DataRowComparer.Default)
                Dim drow As DataRow

                With rslt.Results
                    For Each drow In difRows
                        .Rows.Add(New Object() {drow(0)})
                    Next
                End With

                Dim Prmp = rslt.Parameters

                Dim myidx As Integer
                myidx = Math.Min(Prmp.Count, LastFilledParamName.Count) - 1
                For i = 0 To myidx
                    If LastFilledParamName(i) <> Prmp(i).Key Then
                        Exit For
                    End If
                Next

                For i = i To LastFilledParamName.Count - 1
                    Prmp.Add(New KeyValuePair(Of String, Object)(LastFilledParamName(i), ""))
                Next

            End If

        Catch ex As Exception
            ExceptionHandler("FillInTheBlanks ", ex, ErrModID)

        End Try

    End Sub

    ''' <summary>
    ''' A formula variable: the test key ("Constant" or empty for none), the result name and
    ''' statistic it reads, its parser name, clamp limits as text, and its last value. Exists and
    ''' Used are set by ValidateCustVars, and Clone is a member-wise copy used by CopyTest.
    ''' </summary>
    Public Class CustVarItem
        Implements ICloneable

        Public Property TestKey As String = ""
        Public Property ResultName As String = ""
        Public Property StatIDX As Result.ResultStats = Result.ResultStats.AVG
        Public Property varname As String = "A"
        Public Property CurVal As Object = ""
        Public Property minval As Object = ""
        Public Property Maxval As Object = ""
        Public Property Exists As Boolean = False
        Public Property Used As Boolean = False

        Public Function Clone() As Object Implements ICloneable.Clone
            Return MemberwiseClone()
        End Function
    End Class

    ''' <summary>
    ''' One sequence entry; RunTest clones the lists so a run works on copies of the items.
    ''' </summary>
    Public Class TestSeqItem
        Implements ICloneable


        Public Property TestKey As String = ""
        Public Property Enable As Boolean
        Public Property RetestOnFail As Boolean = False

        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return MemberwiseClone()

        End Function
    End Class

    ''' <summary>
    ''' Validate all of the custom variables
    ''' </summary>
    ''' <remarks>this needs to be called before each test so that the test results status is updated</remarks>
    <ComVisible(False)>
    Public Sub ValidateCustVars()
        ' Refreshes each custom variable: brackets and parentheses are removed from its name,
        ' Exists is True when its test is found and registers the result name, or the name is
        ' "Placeholder", and Used is True when some custom formula contains the name as text. The
        ' match is a plain substring, so variable A counts as used by a formula "AB*2".
        Dim i As Integer
        Dim ro As ResultName
        Dim ts As TestShell


        Try
            For i = 0 To CustomVariables.Count - 1

                With CustomVariables(i)
                    'validate that test exists
                    ts = Quasi.TestListLegacy(.TestKey)
                    .varname = .varname.Replace("[", "")
                    .varname = .varname.Replace("]", "")
                    .varname = .varname.Replace("(", "")
                    .varname = .varname.Replace(")", "")

                    If ts Is Nothing Then
                        .Exists = False

                    ElseIf .ResultName = "Placeholder" Then
                        .Exists = True

                    Else
                        ro = Nothing
                        If ts.NETOBJ Then
                            ' Legacy tests look the name up in a keyed collection; a lookup that
                            ' throws is treated as not found.
                            ro = DirectCast(ts.TestPtr, clsQSTTestNET).colResultNames.Find(Function(o As ResultName) o.ResultID = .ResultName)
                        Else
                            Try
                                ro = ts.TestPtr.colResultNames(.ResultName)
                            Catch
                                ro = Nothing
                            End Try
                        End If

                        .Exists = ro IsNot Nothing
                        .Used = False
                        For Each c In Me.CustomResults
                            If c.resultformula.Contains(.varname) Then
                                .Used = True
                                Exit For
                            End If
                        Next

                    End If


                End With

            Next


        Catch ex As Exception
            ExceptionHandler("ValidateCustVars ", ex, ErrModID)
        End Try

    End Sub

End Class
