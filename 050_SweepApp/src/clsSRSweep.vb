' Runs a sweep test that steps one setting, either the read bias or a named custom stress
' parameter, through a range or a discrete list and runs an ordered sequence of other tests at
' each step. It collects chosen statistics of their results into one combined result. The sequence
' and its per-result statistic choices (TestOrder) drive three things that must stay aligned: the
' result names registered by myRegisterResults, the column or row layout built in RunTest, and the
' filling done by AppendData or AppendResults. Settings persist in three tables keyed by Setup,
' written by StoreParameters and read back by RestoreParameters. Any setter that changes a sweep
' setting raises ParamChanged, so the next run registers the result names again.
Imports Quasi97

Public Class clsSRSweep
    Inherits clsQSTTestNET

#Region " Test ID "

    Private Dbptr As OleDb.OleDbConnection
    Const ErrModID As String = "clsSRSweep: "
    Public Shared SharedTestID As String = "SR Sweep"
    Const MyTable As String = "SR_SweepGeneral"
    Const dbTests As String = "SR_SweepTests"
    Const dbResults As String = "SR_SweepResults"

#End Region

#Region " Parameters "

    Public Const ReadBiasLabel As String = "Read Bias"

#End Region

#Region " Variables "

    ''' <summary>
    ''' One stopwatch and one result object per captured channel, indexed by c (0 or 1) in RunTest.
    ''' </summary>
    Private TestTimeWatch() As Quasi97.CStopWatchMM = {New Quasi97.CStopWatchMM, New Quasi97.CStopWatchMM}
    Private Rslt(1) As Quasi97.ResultNet
    ''' <summary>
    ''' Snapshot of the custom stress parameters taken before a custom-parameter sweep and written
    ''' back in RunTest's Finally block.
    ''' </summary>
    Private lStressParamsSaved As New clsParamLayer

#End Region

#Region " Events "

    ''' <summary>
    ''' Raised by myRegisterResults when EnsureUniquePrefix had to change a test's prefix, so
    ''' listeners can show the new sequence.
    ''' </summary>
    Public Event TestSeqChanged()
#End Region

#Region " Interfaces "
    ''' <summary>
    ''' Set by the sweep setters whenever a value actually changes and cleared by myRegisterResults;
    ''' RunTest registers names again only when it is True.
    ''' </summary>
    Public ParamChanged As Boolean
    Public Stress As New Quasi97.clsStress With {.ID = "Stress"}
#End Region

#Region " Properties "

    ''' <summary>
    ''' One entry of the sweep sequence. TestID and testsetup are what gets stored; TestKey is the
    ''' live key, filled in lazily from them and used to find the test at run time.
    ''' </summary>
    Public Class TestItem
        Property TestKey As String = ""
        Property Enab As Boolean = True
        Property Prefix As String = ""
        Property TestID As String = ""
        Property testsetup As Short = 0
        Property TestResults As New List(Of ResultItem)
    End Class

    ''' <summary>
    ''' One result of a sequenced test and which statistics of it feed the sweep. StatEnabled
    ''' indices 1..7 are the statistic indices passed to ResultNet.GetStatColumnNameByIDX; the shown
    ''' code never sets index 0.
    ''' </summary>
    Public Class ResultItem
        Property RsltName As String = ""
        Public StatEnabled(7) As Boolean
        ''' <summary>
        ''' Scratch marker used only by ComplementResults: 0 means the result still exists, 1 means
        ''' it is gone but stats are enabled, and -1 means it is gone and will be removed.
        ''' </summary>
        Public Last As Single = 0

        Public Sub New()

        End Sub
        Public Sub New(ByVal lRslt As String)
            RsltName = lRslt
        End Sub
        ''' <summary>
        ''' Checks indices 0..7, unlike registration and AppendData, which only read 1..7.
        ''' </summary>
        Public Function AnyEnabled() As Boolean
            For i As Integer = 0 To UBound(StatEnabled)
                If StatEnabled(i) Then Return True
            Next
            Return False
        End Function
        Public Property AvgEn As Boolean
            Get
                Return StatEnabled(1)
            End Get
            Set(ByVal value As Boolean)
                StatEnabled(1) = value
            End Set
        End Property
        Public Property MAxEn As Boolean
            Get
                Return StatEnabled(2)
            End Get
            Set(ByVal value As Boolean)
                StatEnabled(2) = value
            End Set
        End Property
        Public Property MinEn As Boolean
            Get
                Return StatEnabled(3)
            End Get
            Set(ByVal value As Boolean)
                StatEnabled(3) = value
            End Set
        End Property
        Public Property RngEn As Boolean
            Get
                Return StatEnabled(4)
            End Get
            Set(ByVal value As Boolean)
                StatEnabled(4) = value
            End Set
        End Property
        Public Property STDEn As Boolean
            Get
                Return StatEnabled(5)
            End Get
            Set(ByVal value As Boolean)
                StatEnabled(5) = value
            End Set
        End Property
        ''' <summary>
        ''' COD maps to index 7 and COV to index 6. StoreParameters writes COV before COD, so the
        ''' stored Stat5/Stat6 columns still load back into indices 6 and 7.
        ''' </summary>
        Public Property CODEn As Boolean
            Get
                Return StatEnabled(7)
            End Get
            Set(ByVal value As Boolean)
                StatEnabled(7) = value
            End Set
        End Property
        Public Property COVEn As Boolean
            Get
                Return StatEnabled(6)
            End Get
            Set(ByVal value As Boolean)
                StatEnabled(6) = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Chooses the result layout. When False, each sweep step is one data row, with the sweep value
    ''' followed by one column per enabled statistic. When True, each sweep value gets its own
    ''' result rows, one per result with any statistic enabled.
    ''' </summary>
    Public Property IndividualResults As Boolean

    Public Property SweepParameter As String
        Get
            Return lSweepParameter
        End Get
        Set(ByVal value As String)
            ' Strips surrounding brackets, so "[Fly Height]" becomes "Fly Height". It drops the
            ' first and last characters whenever the text starts with "[".
            If Left(value, 1) = "[" Then
                lSweepParameter = Mid(value, 2, (Len(value) - 2))
            Else
                lSweepParameter = value
            End If
        End Set
    End Property

    Public Property SweepDiscrete As Boolean
        Get
            Return lSweepDiscrete
        End Get
        Set(ByVal value As Boolean)
            ParamChanged = ParamChanged Or value <> lSweepDiscrete
            lSweepDiscrete = value
        End Set
    End Property
    Public Property SweepFrom As Single
        Get
            Return fSWFrom
        End Get
        Set(ByVal value As Single)
            ParamChanged = ParamChanged Or value <> fSWFrom
            fSWFrom = value
        End Set
    End Property
    Public Property SweepTo As Single
        Get
            Return fSWTo
        End Get
        Set(ByVal value As Single)
            ParamChanged = ParamChanged Or value <> fSWTo
            fSWTo = value
        End Set
    End Property
    Public Property SweepInc As Single
        Get
            Return fSWInc
        End Get
        Set(ByVal value As Single)
            ParamChanged = ParamChanged Or value <> fSWInc
            fSWInc = value
        End Set
    End Property


    Public Property DiscreteVals As String
        Get
            Return lDiscreteVals
        End Get
        Set(ByVal value As String)
            ParamChanged = ParamChanged Or value <> lDiscreteVals
            lDiscreteVals = value
        End Set
    End Property

    ''' <summary>
    ''' Backing fields for the sweep properties. RestoreParameters and RunTest use these directly,
    ''' so they bypass the ParamChanged tracking.
    ''' </summary>
    Dim fSWFrom As Single, fSWTo As Single, fSWInc As Single, lSweepParameter As String = "", lDiscreteVals As String = "", lSweepDiscrete As Boolean = False
    ''' <summary>
    ''' Ordered sweep sequence. Its order fixes the order of registered result names, of data
    ''' columns and result rows, and of the SortOrder value used to link stored results to their
    ''' test.
    ''' </summary>
    Public TestOrder As New List(Of TestItem)

#End Region

#Region " Methods - Public "

    ''' <summary>
    ''' Publishes the sweep settings as test parameters bound to this object by property name. They
    ''' are later copied into every result by AddParameters. The test also declares that it needs a
    ''' channel offering the iResChannel interface.
    ''' </summary>
    Public Sub New()
        Try
            colParameters.Add(New clsTestParam("Sweep From", "SweepFrom", Me, SweepFrom.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Sweep To", "SweepTo", Me, SweepTo.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Sweep Inc", "SweepInc", Me, SweepInc.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Discrete", "Discrete", Me, DiscreteVals.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Sweep Discrete", "SweepDiscrete", Me, SweepDiscrete.GetType, False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Individual Results", "IndividualResults", Me, IndividualResults.GetType, False, False, Nothing, Nothing))
            ReDim RequiredChannelInterface(0)
            RequiredChannelInterface(0) = "iResChannel"
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the given test key belongs to the sequence. Items with no key yet are
    ''' first resolved from their stored TestID and setup, so tests loaded before their target
    ''' existed can still match.
    ''' </summary>
    Public Overrides Function TestActionPending(ByRef TestUniqueKey As String) As Boolean
        Try
            Dim foundTest As TestShell
            For i As Integer = 0 To TestOrder.Count - 1
                If TestOrder(i).TestKey = "" Then
                    foundTest = qst.QuasiParameters.TestObj(TestOrder(i).TestID, TestOrder(i).testsetup)
                    If Not foundTest Is Nothing Then
                        TestOrder(i).TestKey = foundTest.Key
                    End If
                End If
            Next

            ' Only items whose key is now resolved can match; an unresolved item keeps "" and
            ' never equals a real key.
            For i As Integer = 0 To TestOrder.Count - 1
                If TestOrder(i).TestKey = TestUniqueKey Then
                    Return True
                End If
            Next

            Return False
        Catch ex As Exception
            ExceptionHandler("TestActionPending", ex, ErrModID)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Keeps the sequence in step with the host's test list. A non-empty Substitute renames
    ''' matching entries, and an empty one removes them. The result is then persisted at once.
    ''' </summary>
    Public Overrides Sub QuasiTestsUpdated(ByRef TestUniqueKey As String, ByRef Substitute As String)
        Dim i As Integer
        Try
            For i = 0 To TestOrder.Count - 1
                If TestOrder(i).TestKey = "" Then
                    Dim foundTest = qst.QuasiParameters.TestObj(TestOrder(i).TestID, TestOrder(i).testsetup)
                    If Not foundTest Is Nothing Then
                        TestOrder(i).TestKey = foundTest.Key
                    End If
                End If
            Next

            ' Manual index loop, because RemoveAt shifts the later items down. The index only
            ' advances when nothing was removed.
            i = 0
            Do While i < TestOrder.Count
                If TestOrder(i).TestKey = TestUniqueKey Then
                    If Substitute <> "" Then 'This one has been renamed
                        TestOrder(i).TestKey = Substitute
                        i = i + 1
                    Else
                        TestOrder(i).TestResults.Clear()
                        TestOrder.RemoveAt(i)
                    End If
                Else
                    i += 1
                End If
            Loop
            ' Persisting here also refreshes each stored TestID and setup from the live test list,
            ' as StoreParameters does.
            StoreParameters()
        Catch ex As Exception
            ExceptionHandler("QuasiTestsUpdated", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds colResultNames from the sweep values and the sequence. In combined mode the first
    ''' name is the sweep column ("Bias" for read bias, else the parameter name), followed by
    ''' "prefix+result (stat)" for each enabled stat of each result of each test, disabled tests
    ''' included. In individual mode the names are "prefix+result value" for each sweep value, for
    ''' example "A_Amp 0.250".
    ''' </summary>
    Public Sub myRegisterResults()
        Dim i As Integer, ist As Short, rs As Integer, rst As Short, rr As List(Of ResultItem), s As String = ""
        Dim ie As Short, addTIRsltComma As Boolean = False
        Try
            colResultNames.Clear()
            Dim sv() As String = ParseSweepVals()
            If Not IndividualResults Then   ' All sweep bias values register to the same result
                If lSweepParameter = ReadBiasLabel Then
                    colResultNames.Add(New ResultName("Bias"))
                Else
                    colResultNames.Add(New ResultName(lSweepParameter))
                End If
                ie = 0
            Else  ' Each bias value register to a new result
                ' With no valid sweep values, sv is empty, UBound gives -1 and nothing is
                ' registered in individual mode.
                ie = UBound(sv)
            End If
            For rst = 0 To ie
                For i = 0 To TestOrder.Count - 1
                    With TestOrder(i)
                        Dim p As String = .Prefix
                        rr = .TestResults
                        For rs = 0 To rr.Count - 1
                            ' Statistic indices 1..7, in the same order AppendData walks them.
                            ' Changing this order would shift data into the wrong columns.
                            For ist = 1 To 7
                                If rr(rs).StatEnabled(ist) Then
                                    If Not IndividualResults Then
                                        s = rr(rs).RsltName & " (" & ResultNet.GetStatColumnNameByIDX(ist) & ")"
                                        colResultNames.Add(New ResultName(EnsureUniquePrefix(TestOrder(i), s, addTIRsltComma)))
                                    Else
                                        s = rr(rs).RsltName & " " & Val(sv(rst)).ToString("F3")
                                        colResultNames.Add(New ResultName(EnsureUniquePrefix(TestOrder(i), s, addTIRsltComma)))
                                        ' In individual mode one name per result per sweep value
                                        ' is enough, because that row carries all statistics, so
                                        ' the scan stops at the first enabled one.
                                        Exit For
                                    End If
                                End If
                            Next
                        Next
                    End With
                Next
            Next
            ParamChanged = False
            ' Only raised when a prefix was changed to make names unique.
            If addTIRsltComma Then
                RaiseEvent TestSeqChanged()
            End If
        Catch ex As Exception
            ExceptionHandler("RegisterResults - " & s, ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Returns prefix+name and makes it unique within colResultNames by replacing the test's prefix
    ''' with the current millisecond (0..999) until no clash remains. It warns the user on every
    ''' retry and sets tichanged so the caller can announce the changed sequence. The new prefix
    ''' stays on the TestItem and is saved by the next store.
    ''' </summary>
    Private Function EnsureUniquePrefix(ByRef ti As TestItem, ByVal rsltStr As String, ByRef tichanged As Boolean) As String
        Dim uniqueRes As String = ti.Prefix & rsltStr
        Do While (colResultNames.Exists(Function(rr) rr.ResultID = uniqueRes))
            tichanged = True
            ti.Prefix = Now.Millisecond
            uniqueRes = ti.Prefix & rsltStr
            MyMesgBox("SR Sweep sequence can not contain two tests of the same type without prefix. Automatically assiging new prefix to " & ti.TestID, MsgBoxStyle.OkOnly, "SweepApp")
        Loop
        Return ti.Prefix & rsltStr
    End Function

    ''' <summary>
    ''' Builds the sweep values as strings. For a range it computes From + i*Inc at each step
    ''' instead of adding Inc repeatedly, and stops when the value passes To in the direction of
    ''' Inc. For example, 0 to 1 by 0.25 gives 0, 0.25, 0.5, 0.75, 1, and 1 to 0 by -0.5 gives 1,
    ''' 0.5, 0. In discrete mode the list is split on ";" and non-numeric entries are dropped, so
    ''' "1;x;2" gives 1 and 2.
    ''' </summary>
    Private Function ParseSweepVals() As String()
        Dim l As New List(Of String), sv() As String
        Dim i As Short
        Try
            Dim swval As Single
            If Not lSweepDiscrete Then
                ' ValidateInc also receives the DC source resolution. If it rejects the range, the
                ' result is an empty array rather than Nothing.
                If ValidateInc(SharedTestID, fSWFrom, fSWTo, fSWInc, qst.ChannelManager.DCChannel.SRC.Resolution) Then
                    Dim IncPos As Boolean = fSWInc > 0
                    swval = fSWFrom
                    i = 0
                    Do While (IncPos AndAlso swval <= fSWTo) OrElse (Not IncPos AndAlso swval >= fSWTo)
                        l.Add(swval.ToString)
                        i += 1
                        swval = fSWFrom + i * fSWInc
                    Loop
                End If
            Else
                sv = lDiscreteVals.Split(";")
                For i = 0 To UBound(sv)
                    If IsNumeric(sv(i)) Then
                        l.Add(sv(i))
                    End If
                Next
            End If
            Return l.ToArray
        Catch ex As Exception
            ExceptionHandler("ParseBiasVals", ex, ErrModID)
            ' Only the exception path returns Nothing. Callers that take UBound of it then fail
            ' inside their own handlers.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks every sweep value before anything is driven. Read bias values go through
    ''' ValidateBias; other parameters go through the custom stress validator, with a message naming
    ''' the offending value. It stops at the first rejected value.
    ''' </summary>
    Private Function ValidateSweep(ByRef SwVals() As String) As Boolean
        Try
            Dim valid As Boolean = True, i As Integer, s As String
            If lSweepParameter = ReadBiasLabel Then
                For i = 0 To UBound(SwVals)
                    s = SwVals(i)
                    If Not ValidateBias(CSng(s), "Sweep Read Bias") Then
                        valid = False
                        Exit For
                    End If
                Next
            Else
                Dim customstress = qst.CustomStressParameters
                For i = 0 To UBound(SwVals)
                    s = SwVals(i)
                    ' The first argument 0 and the empty last argument are passed as-is to the
                    ' custom stress validator.
                    If Not customstress.ValidateStressParameter(0, s, lSweepParameter, "") Then
                        s = "Can not set " & lSweepParameter & " to " & SwVals(i) & ". Aborting the test."
                        MyMesgBox(s, MsgBoxStyle.OkOnly, "SweepApp")
                        valid = False
                        Exit For
                    End If
                Next
                customstress = Nothing
            End If
            Return valid
        Catch ex As Exception
            ExceptionHandler("ComplementResults", ex, ErrModID)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks records in the general table only; the tests and results tables share the same Setup
    ''' key.
    ''' </summary>
    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, MyTable)
    End Function

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    ''' <summary>
    ''' False converts to 0 for this Short property.
    ''' </summary>
    Public Overrides ReadOnly Property ContainsGraph As Short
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
    ''' <summary>
    ''' Advertises only local abort support; RunTest checks AbortTest between tests in the sequence.
    ''' </summary>
    Public Overrides ReadOnly Property FeatureVector As UInt32
        Get
            Return TestFeatures.localAbort
        End Get
    End Property

    ''' <summary>
    ''' Deletes this setup's rows from all three tables and its stress settings, then drops the
    ''' connection. StoreParameters and RestoreParameters then exit early until SetDBase is called
    ''' again.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(Dbptr, MyTable)
        GenericRemoveRecord(Dbptr, dbResults)
        GenericRemoveRecord(Dbptr, dbTests)
        Stress.DeleteStressFromDB()
        Dbptr = Nothing
    End Sub

    ''' <summary>
    ''' Loads the general settings, creating a default row when this setup has none. It then loads
    ''' the sequence in SortOrder with each test's stored results and brings each result list up to
    ''' date with the live test. Finally it restores the stress and registers the result names, so a
    ''' run can follow without further setup.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        If Dbptr Is Nothing Then
            Exit Sub
        End If

        Try
            Dbptr.Open()
            Dim cmd As New OleDb.OleDbCommand("SELECT * FROM SR_SweepGeneral WHERE Setup=" & Setup, Dbptr)
            Dim dr As OleDb.OleDbDataReader, s As String = ""
            dr = cmd.ExecuteReader
            ' A new setup gets a row holding only its Setup value, and that row is then read back
            ' so the field assignments below always have a row to read from.
            If Not dr.Read Then
                dr.Close()
                s = "INSERT INTO SR_SweepGeneral (Setup) VALUES (" & Setup & ")"
                Dim cmd2 As New OleDb.OleDbCommand(s, Dbptr)
                cmd2.ExecuteNonQuery()
                cmd.ExecuteNonQuery()
                dr = cmd.ExecuteReader
                dr.Read()
            End If

            ' These assignments go to the backing fields, so loading does not set ParamChanged;
            ' myRegisterResults at the end builds the names regardless.
            If dr IsNot Nothing Then
                lSweepParameter = dr("SweepParameter")
                fSWFrom = dr("FromBias")
                fSWTo = dr("ToBias")
                fSWInc = dr("IncBias")
                lDiscreteVals = dr("DiscreteBias")
                lSweepDiscrete = dr("SweepOption")
                IndividualResults = dr("IndividualRes")
                dr.Close()
            End If
            ' Restore Tests
            cmd.CommandText = "SELECT * FROM SR_SweepTests WHERE Setup=" & Setup & " ORDER BY SortOrder"
            Dim dr2 As OleDb.OleDbDataReader
            dr2 = cmd.ExecuteReader
            TestOrder.Clear()
            ' Each test's results are matched by TestSortOrder, which StoreParameters writes as
            ' the test's position in TestOrder.
            Do While dr2.Read
                Dim lti As New TestItem
                lti.Enab = dr2("Enable")
                lti.Prefix = dr2("Prefix")
                lti.TestID = dr2("TestID")
                lti.testsetup = dr2("TestSetup")
                Dim s2 As Short = dr2("SortOrder")
                Dim cmd2 As New OleDb.OleDbCommand("SELECT * FROM SR_SweepResults WHERE Setup=" & Setup & " AND TestSortOrder=" & s2.ToString, Dbptr)
                Dim dr3 As OleDb.OleDbDataReader = cmd2.ExecuteReader
                Do While dr3.Read
                    Dim lri As New ResultItem
                    lri.RsltName = dr3("ResultName")
                    Dim ist As Short = 0
                    ' Stored columns Stat0..Stat6 fill StatEnabled(1)..(7), so StatN always maps
                    ' to index N+1.
                    For i2 As Short = 1 To 7
                        lri.StatEnabled(i2) = dr3("Stat" & ist.ToString)
                        ist += 1
                    Next
                    lti.TestResults.Add(lri)
                Loop
                dr3.Close()
                ' Tests that no longer exist are kept with an empty key. TestActionPending and
                ' QuasiTestsUpdated retry the lookup later.
                Dim foundTest = qst.QuasiParameters.TestObj(lti.TestID, lti.testsetup)
                If Not foundTest Is Nothing Then
                    lti.TestKey = foundTest.Key

                    ' Someone might have added new fitfun. So complement the list
                    ComplementResults(lti.TestResults, lti.TestKey)
                End If
                TestOrder.Add(lti)
            Loop

            ' Stress is restored before registration, but registration does not depend on it.
            Stress.RestoreParameters(TestID, Setup)

            myRegisterResults()
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            ' The connection is closed here even when a read failed part way through.
            If Not Dbptr.State = ConnectionState.Closed Then Dbptr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole sweep. It validates the values, switches to production mode and prepares one
    ''' ResultNet per captured channel from colResultNames. For each sweep value it sets the bias or
    ''' custom parameter and runs every enabled test on each channel, copying the selected
    ''' statistics into the sweep result. Afterwards it grades, attaches info, notifies listeners,
    ''' and always restores production mode, bias or custom stress, and the current head.
    ''' </summary>
    Public Overrides Sub RunTest()
        Dim i As Short, c As Short, sw As Short, WasProduction As Boolean
        Dim curTest As TestShell, rsltNet As Quasi97.ResultNet = Nothing, MRIDX As Short
        Dim SwVals() As String
        ' Both channels' read bias is captured before anything changes, so the Finally block can
        ' put back the pre-sweep values.
        Dim ReadBias As Single() = {qst.QSTHardware.GetReadBias(0), _
                                    qst.QSTHardware.GetReadBias(1)}
        WasProduction = qst.QuasiParameters.ProductionMode
        ' Index of the MR channel within the two-channel arrays; the other channel is 1 - MRIDX.
        MRIDX = qst.QSTHardware.MRChannel Mod 2
        qst.QuasiParameters.HeadByChannel(MRIDX) = qst.QuasiParameters.CurrentHead
        Dim ThisHead(1) As Short, ThisRowIdx(1) As Integer, nextColIdx(1) As Integer
        ThisHead(0) = qst.QuasiParameters.HeadByChannel(MRIDX)
        ThisHead(1) = qst.QuasiParameters.HeadByChannel(1 - MRIDX)
        Dim ClearAtStart = qst.OptionsParameters.AutoClearResults
        ' Placeholder result array used for disabled tests. Its name cell "-" matches no
        ' registered result, so AppendData and AppendResults only advance their index past that
        ' test's slots.
        Dim UniformResults(0, 9 - 1) As Object
        Dim NumRd As Short = 0, StressSaved As Boolean = False
        Try
            UniformResults(0, 0) = "-"

            qst.Normalization.InitTest2(TestID, Setup)
            ' NumRd is the last channel index to run: 0 for one channel, 1 when both channels are
            ' captured.
            If qst.QuasiParameters.CaptureBothChannels Then NumRd = 1
            If qst.OptionsParameters.AutoClearResults Then ClearResults(False)
            SwVals = ParseSweepVals()
            ' Returns before production mode or any setting is touched. The Finally block still
            ' resets the bias to the saved values.
            If ValidateSweep(SwVals) = False Then Return
            ' Names must match the current settings before they are copied into the results table
            ' below.
            If ParamChanged Then myRegisterResults()
            qst.QuasiParameters.ProductionMode = True

            ' The sweep body only runs when the hardware is not already in dual channel mode. In
            ' that mode the existing Rslt(1) is inserted as-is.
            If Not qst.QSTHardware.DualChanMode Then
                For c = 0 To NumRd
                    TestTimeWatch(c).Reset()
                    TestTimeWatch(c).StartTiming()
                    rsltNet = New Quasi97.ResultNet
                    Rslt(c) = rsltNet
                    ' Each registered name becomes a row of Results. In individual mode these rows
                    ' are filled by AppendResults in the same order they were registered.
                    With rsltNet.Results.Rows
                        .Clear()
                        For i = 0 To colResultNames.Count - 1
                            .Add(New Object() {colResultNames(i).ResultID})
                        Next
                    End With
                    ' In combined mode the names also become Data columns. The first column holds
                    ' the sweep value and the rest are filled left to right by AppendData.
                    If Not IndividualResults Then
                        With rsltNet.Data.Columns
                            .Clear()
                            For i = 0 To colResultNames.Count - 1
                                .Add(colResultNames(i).ResultID)
                            Next
                        End With
                    End If

                    rsltNet.AddParameters(colParameters)
                    rsltNet.AddStressParameters(Stress, Stress.ID)
                    ' The row cursor is set only once per run, because in individual mode it keeps
                    ' advancing across all sweep values.
                    ThisRowIdx(c) = 0
                Next

                ' Get an Array with all tests in the sequence and make sure their menus are open
                Dim TestOptionArray() As String
                ' Distinct compares TestItem references, so a test that appears twice in the
                ' sequence can still appear twice here.
                TestOptionArray = (From f In TestOrder.Distinct Select f.TestKey).ToArray
                qst.GetMainModNew.RootForm.Invoke(New clsSubModMain.dOpenTestMenus(AddressOf qst.GetMainModNew.OpenTestMenus), New Object() {TestOptionArray})

                ' Program the stress
                If Stress.HasEnabledStressItems Then Stress.RunStress2(Quasi97.clsStress.StressMode.Production)

                ' Taken before the loop; every custom-parameter step starts from this snapshot and
                ' the Finally block restores it.
                qst.CustomStressParameters.StoreCustomStressParameters(lStressParamsSaved)
                StressSaved = True

                Dim s As String
                For sw = 0 To UBound(SwVals)
                    Dim dd As Dictionary(Of Quasi97.iQSTControlledParameters.Parameters, Single) = Nothing
                    ' A custom parameter is applied through the host's custom stress call with
                    ' text of the form "()name@value". In that case dd stays Nothing.
                    If SweepParameter <> ReadBiasLabel Then
                        s = SwVals(sw)
                        qst.CustomStressParameters.RunExternalCustomStress(lStressParamsSaved, "", "()" & lSweepParameter & "@" & s)
                    Else
                        If NumRd = 1 Then
                            qst.QSTHardware.SetBias(2, SwVals(sw))
                        Else
                            qst.QSTHardware.SetBias(MRIDX, SwVals(sw))
                        End If
                        ' The rounded bias (for example 0.12345 becomes 0.123) is the value
                        ' written to the data row and passed to controlled tests.
                        s = Math.Round(CDbl(SwVals(sw)), 3)
                        dd = New Dictionary(Of Quasi97.iQSTControlledParameters.Parameters, Single)
                        dd.Add(Quasi97.iQSTControlledParameters.Parameters.Bias, s)
                    End If

                    Dim RdAddDt(1) As DataRow
                    ' Combined mode adds one data row per channel for this sweep value, with the
                    ' value in column 0, so test data starts at column 1.
                    If Not IndividualResults Then
                        For c = 0 To NumRd
                            RdAddDt(c) = Rslt(c).Data.Rows.Add(New Object() {s})
                            nextColIdx(c) = 1
                        Next
                    Else
                        nextColIdx(0) = 0
                        nextColIdx(1) = 0
                    End If
                    ' Stress items are reapplied at the start of every sweep step.
                    If Stress.HasEnabledStressItems Then Stress.RunStress2(clsStress.StressMode.SpecifiedStressBeginning)
                    For i = 0 To TestOrder.Count - 1
                        If TestOrder(i).Enab Then
                            If AbortTest Then Exit For
                            For c = 0 To NumRd
                                ' Uses the non-zero Short NumRd as a Boolean, so head switching
                                ' only happens when both channels are captured.
                                If NumRd Then
                                    If qst.QuasiParameters.CurrentHead <> ThisHead(c) Then
                                        qst.QuasiParameters.CurrentHead = ThisHead(c)
                                    End If
                                End If

                                ' Stopwatch timing/qst-3
                                TestTimeWatch(c).StartTiming()
                                If NumRd Then
                                    qst.QuasiParameters.CurrentHead = qst.QuasiParameters.HeadByChannel(c Mod 2)
                                End If

                                ' qst-3 Dual Channels
                                curTest = qst.QuasiParameters.TestListLegacy(TestOrder(i).TestKey)
                                ' Tests that accept controlled parameters are given this step's
                                ' bias. In a custom sweep they are given Nothing, which replaces
                                ' any earlier value.
                                If TypeOf curTest.TestPtr Is Quasi97.iQSTControlledParameters Then
                                    DirectCast(curTest.TestPtr, Quasi97.iQSTControlledParameters).ParameterList = dd
                                End If
                                ' The second channel's run is wrapped in dual channel mode, which
                                ' is switched off again right after.
                                If c = 1 Then
                                    curhdw.DualChanMode = True
                                    curTest.RunTest()
                                    curhdw.DualChanMode = False
                                Else
                                    curTest.RunTest()
                                End If
                                If curTest.NETOBJ Then
                                    Dim tptmp As clsQSTTestNET
                                    tptmp = DirectCast(curTest.TestPtr, clsQSTTestNET)
                                    If tptmp.colResults.Count > 0 Then
                                        ' Should the sweep capture one result for every test run ?
                                        If qst.OptionsParameters.LogIndividualInProduction Then
                                            qst.QuasiParameters.LogResults2(tptmp, 0, 1, 1, True)
                                        End If
                                        Dim cutData(,) As Object
                                        ' The first result set of a .NET test is read at index 0.
                                        ' The late-bound legacy collection below is read at
                                        ' item(1).
                                        cutData = rsltNet.GetVariantArray(tptmp.colResults.Item(0).Results)
                                        If IndividualResults Then
                                            AppendResults(Rslt(c).Results, ThisRowIdx(c), cutData, TestOrder(i).TestResults)
                                        Else
                                            AppendData(RdAddDt(c), nextColIdx(c), cutData, TestOrder(i).TestResults)
                                        End If
                                    End If
                                Else
                                    Dim tpq2 As Object
                                    tpq2 = curTest.TestPtr
                                    If tpq2.colresults.count > 0 Then
                                        ' Should the sweep capture one result for every test run ?
                                        If qst.OptionsParameters.LogIndividualInProduction Then
                                            qst.QuasiParameters.LogResults2(tpq2, 0, 1, 1, True)
                                        End If
                                        Dim cutData(,) As Object
                                        cutData = rsltNet.GetVariantArray(tpq2.colResults.item(1).Results)
                                        If IndividualResults Then
                                            AppendResults(Rslt(c).Results, ThisRowIdx(c), cutData, TestOrder(i).TestResults)
                                        Else
                                            AppendData(RdAddDt(c), nextColIdx(c), cutData, TestOrder(i).TestResults)
                                        End If
                                    End If
                                End If
                                TestTimeWatch(c).StopTiming()
                            Next
                        Else ' If Disabled then match bias settings to table layout
                            ' Disabled tests still own columns or rows in the registered layout,
                            ' so the placeholder keeps later tests aligned.
                            For c = 0 To NumRd
                                If IndividualResults Then
                                    AppendResults(Rslt(c).Results, ThisRowIdx(c), UniformResults, TestOrder(i).TestResults)
                                Else
                                    AppendData(RdAddDt(c), nextColIdx(c), UniformResults, TestOrder(i).TestResults)
                                End If
                            Next
                        End If
                    Next
                Next


                ' Statistics over all sweep rows are only calculated in combined mode; individual
                ' mode rows already hold statistics.
                For c = 0 To NumRd
                    If Not IndividualResults Then
                        Call Rslt(c).CalcStats2(True, 0)
                    End If
                Next
                ' The newest result goes to the front of colResults. Only channel 0's result is
                ' kept, even when both were captured.
                colResults.Insert(0, Rslt(0))
            Else
                colResults.Insert(0, Rslt(1))
            End If

            ' QST2 new grading routine. 
            qst.GradingParameters.GradeTestNet2(Me, 0)


            ' Returns to the MR channel's head so that info and grading refer to it.
            If NumRd = 1 Then
                qst.QuasiParameters.CurrentHead = qst.QuasiParameters.HeadByChannel(MRIDX)
            End If
            ' Elapsed time is converted from milliseconds to seconds, using the MR channel's
            ' stopwatch when both channels ran.
            colResults(0).AddInfo2(Me, TestTimeWatch(If(NumRd = 1, MRIDX, 0)).ElapsedTimems / 1000, qst.QuasiParameters.CurInfo)
            RaiseNewResultsAvailable(New Integer(0) {})
            RaiseNewInfoAvailable()

            ' The sweep logs its own result only when the caller was not already in production
            ' mode.
            If Not WasProduction Then qst.QuasiParameters.LogResults2(Me, 0, 1, 1, True)
        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
        Finally
            qst.QuasiParameters.ProductionMode = WasProduction
            If lSweepParameter = ReadBiasLabel Then
                ' Walks MRIDX and MRIDX+1 modulo 2, which covers channels 0 and 1 whatever the MR
                ' channel is.
                For c = MRIDX To (MRIDX + 1)
                    qst.QSTHardware.SetBias(c Mod 2, ReadBias(c Mod 2))
                Next
            ElseIf StressSaved Then
                qst.CustomStressParameters.RestoreCustomStressParameters(lStressParamsSaved)
            End If
            If NumRd = 1 Then qst.QuasiParameters.CurrentHead = ThisHead(0)
        End Try
    End Sub

    ''' <summary>
    ''' The stress object is told its owner test and setup before it receives the database, so its
    ''' own storage is keyed to this sweep.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        GenericSetDBase(Dbptr, NewDBase)
        Stress.OwnerTestID = TestID
        Stress.OwnerSetupNumber = Setup
        Stress.SetDBase(NewDBase, Nothing)
    End Sub

    ''' <summary>
    ''' Replaces this setup's rows in all three tables with the current state and then stores the
    ''' stress settings. Numbers are put straight into the SQL text, while strings go through
    ''' positional "?" parameters. OleDb fills "?" by order, so each AddWithValue sequence must
    ''' follow the placeholder order in its statement.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        Dim cmd As OleDb.OleDbCommand, s As String = ""
        If Dbptr Is Nothing Then Exit Sub
        cmd = New OleDb.OleDbCommand("", Dbptr)
        Try
            Dbptr.Open()
            cmd.CommandText = "DELETE * FROM SR_SweepGeneral WHERE Setup=" & Setup
            cmd.ExecuteNonQuery()
            cmd.CommandText = "DELETE * FROM SR_SweepTests WHERE Setup=" & Setup
            cmd.ExecuteNonQuery()
            cmd.CommandText = "DELETE * FROM SR_SweepResults WHERE Setup=" & Setup
            cmd.ExecuteNonQuery()

            ' CInt(True) is -1 in VB, so Math.Abs stores IndividualResults as 1 or 0.
            s = "INSERT INTO SR_SweepGeneral (Setup,SweepParameter,FromBias,ToBias,IncBias,IndividualRes,DiscreteBias,SweepOption) " & _
            "VALUES (" & Setup & ", ?, " & fSWFrom & ", " & fSWTo & ", " & fSWInc & ", " & Math.Abs(CInt(IndividualResults)) & ", ?, " & lSweepDiscrete & ")"
            cmd.CommandText = s
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@SweepParameter", If(lSweepParameter, ""))
            cmd.Parameters.AddWithValue("@DiscreteBias", If(DiscreteVals, ""))
            cmd.ExecuteNonQuery()

            Dim i As Integer, sQST As TestShell, ti As TestItem
            ' Save tests
            For i = 0 To TestOrder.Count - 1
                ti = TestOrder(i)
                ' Refreshes TestID and setup from the live test, so renames made since loading are
                ' saved under the new identity.
                If ti.TestKey <> "" Then
                    sQST = qst.QuasiParameters.TestListLegacy(ti.TestKey)
                    If Not sQST Is Nothing Then
                        ti.TestID = sQST.TestID
                        ti.testsetup = sQST.Setup
                    End If
                End If
                If ti.TestID <> "" Then
                    ' SortOrder is the position in TestOrder. The result rows below reuse it as
                    ' TestSortOrder, which is how RestoreParameters links them.
                    cmd.CommandText = "INSERT INTO SR_SweepTests (Setup,TestID,TestSetup,Prefix,Enable,SortOrder) VALUES (" & Setup & ", ?, " & ti.testsetup & ", ?, " & ti.Enab & ", " & i & ")"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@TestID", If(ti.TestID, ""))
                    cmd.Parameters.AddWithValue("@Prefix", If(ti.Prefix, ""))
                    cmd.ExecuteNonQuery()

                    Dim rs As Integer, rsi As ResultItem
                    For rs = 0 To ti.TestResults.Count - 1
                        rsi = ti.TestResults(rs)
                        ' Results with no statistic enabled are not stored; ComplementResults adds
                        ' them back on restore from the test's current names.
                        If rsi.AnyEnabled Then
                            cmd.CommandText = "INSERT INTO SR_SweepResults (Setup,TestSortOrder,ResultName,Stat0,Stat1,Stat2,Stat3,Stat4,Stat5,Stat6) " _
                            & "VALUES (" & Setup & ", " & _
                            i & ",?, " & _
                            clogic(rsi.AvgEn) & ", " & _
                            clogic(rsi.MAxEn) & ", " & _
                            clogic(rsi.MinEn) & ", " & _
                            clogic(rsi.RngEn) & ", " & _
                            clogic(rsi.STDEn) & ", " & _
                            clogic(rsi.COVEn) & ", " & _
                            clogic(rsi.CODEn) & ")"
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@ResultName", If(rsi.RsltName, ""))
                            cmd.ExecuteNonQuery()
                        End If
                    Next
                End If
            Next

            Stress.StoreParametersNew(TestID, Setup)
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        Finally
            If Not Dbptr.State = ConnectionState.Closed Then Dbptr.Close()
        End Try
    End Sub

    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property

#End Region

#Region " Methods - Private "


    ''' <summary>
    ''' Combined mode: copies the enabled statistics of one test run into the sweep's data row,
    ''' starting at colidx and advancing it once per enabled stat. Results come in via a temporary
    ''' table keyed by name. A result the run did not produce still advances colidx by its enabled
    ''' stat count, so later columns stay aligned with the names from myRegisterResults.
    ''' </summary>
    Private Sub AppendData(ByRef dr As DataRow, ByRef colidx As Integer, ByRef newStats(,) As Object, ByVal templateDB As List(Of ResultItem))
        Dim ist As Short, res As Short
        Dim newStatsDT As New DataTable
        Try
            ' An empty results array leaves colidx unchanged.
            If UBound(newStats, 1) < 0 Then Exit Sub
            With newStatsDT.Columns
                newStatsDT.PrimaryKey = New DataColumn() {.Add("ResName", GetType(String))}
                ' Adds unnamed columns until the table is as wide as the results array;
                ' UniformResults has 9 columns, so statistic columns 1..7 exist.
                While (.Count - 1 < UBound(newStats, 2))
                    .Add()
                End While
            End With

            For res = 0 To UBound(newStats, 1)
                Dim tdr As DataRow = newStatsDT.Rows.Add(New Object() {newStats(res, 0)})
                For ist = 1 To UBound(newStats, 2)
                    tdr(ist) = newStats(res, ist)
                Next
            Next

            ' Walks results and stats 1..7 in the same order as registration. For example, a
            ' result with Avg and Max enabled fills colidx and colidx+1.
            For res = 0 To templateDB.Count - 1
                If templateDB(res).AnyEnabled Then
                    Dim rdr As DataRow
                    rdr = newStatsDT.Rows.Find(templateDB(res).RsltName)
                    If Not rdr Is Nothing Then
                        For ist = 1 To 7
                            If templateDB(res).StatEnabled(ist) Then
                                dr(colidx) = rdr(ist)
                                colidx += 1
                            End If
                        Next
                    Else
                        For ist = 1 To 7
                            If templateDB(res).StatEnabled(ist) Then colidx += 1
                        Next
                    End If
                End If
            Next
        Catch ex As Exception
            ExceptionHandler("AppendData", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Individual mode: for each result with any stat enabled, copies statistic columns 1..7 of the
    ''' run into the next Results row and advances rowidx by one. Missing results still advance
    ''' rowidx so later rows stay aligned with the registered names.
    ''' </summary>
    Private Sub AppendResults(ByRef rDt As DataTable, ByRef rowidx As Integer, ByRef newStats(,) As Object, ByVal templateDB As List(Of ResultItem))
        Dim ist As Short, res As Short
        Dim newStatsDT As New DataTable
        Try
            If UBound(newStats, 1) < 0 Then Exit Sub
            With newStatsDT.Columns
                newStatsDT.PrimaryKey = New DataColumn() {.Add("ResName", GetType(String))}
                While (.Count - 1 < UBound(newStats, 2))
                    .Add()
                End While
            End With

            For res = 0 To UBound(newStats, 1)
                Dim tdr As DataRow = newStatsDT.Rows.Add(New Object() {newStats(res, 0)})
                For ist = 1 To UBound(newStats, 2)
                    tdr(ist) = newStats(res, ist)
                Next
            Next

            For res = 0 To templateDB.Count - 1
                If templateDB(res).AnyEnabled Then
                    Dim rdr As DataRow
                    rdr = newStatsDT.Rows.Find(templateDB(res).RsltName)
                    If Not rdr Is Nothing Then
                        ' The target row is found by position only, so registration order and this
                        ' walk must match exactly.
                        Dim rt As DataRow = rDt.Rows(rowidx)
                        For ist = 1 To 7
                            rt(ist) = rdr(ist)
                        Next
                        rowidx = rowidx + 1
                    Else
                        rowidx = rowidx + 1
                    End If
                End If
            Next
        Catch ex As Exception
            ExceptionHandler("AppendResults", ex, ErrModID)
        End Try
    End Sub

    ' This function is used only by RestoreParameters.
    Public Sub ComplementResults(ByRef rsltAr As List(Of ResultItem), ByVal TestKEy As String)
        ' Brings a stored result list up to date with the test's current result names. Names found
        ' in both are kept. Missing names with enabled stats are kept, while missing names without
        ' them are dropped. New names are added with no stats enabled, then the list is sorted by
        ' name. For example, stored A(on), B(off), C(on) against current A, D gives A, C, D.
        Dim l As New List(Of String), rr As ResultName, r As clsQSTTestNET
        Dim i As Short
        ' Returns without change for an unresolved key or a key the host no longer lists.
        If TestKEy = "" Then Exit Sub
        If Not qst.QuasiParameters.TestListLegacy.ContainsKey(TestKEy) Then
            Exit Sub
        End If
        Try
            Dim curTest As TestShell = qst.QuasiParameters.TestListLegacy(TestKEy)
            If curTest.NETOBJ Then
                r = DirectCast(curTest.TestPtr, clsQSTTestNET)
                If Not r Is Nothing Then
                    For Each rr In r.colResultNames
                        l.Add(rr.ResultID)
                    Next
                End If
            Else
                If Not curTest.TestPtr Is Nothing Then
                    With curTest.TestPtr.colResultNames
                        For i = 1 To .count
                            rr = .item(i)
                            l.Add(rr.ResultID)
                        Next
                    End With
                End If
            End If

            ' Mark each result as still valid, flagged for deletion, or invalid
            For i = 0 To rsltAr.Count - 1
                If l.Contains(rsltAr(i).RsltName) Then ' already exists, keep it. Whatever is left in l is new and has to be added
                    l.Remove(rsltAr(i).RsltName)
                    rsltAr(i).Last = 0
                Else
                    ' Vanished results that still have statistics selected are kept, so the user's
                    ' choices are not lost silently.
                    If rsltAr(i).AnyEnabled Then
                        rsltAr(i).Last = 1 ' flag for deletion
                    Else
                        rsltAr(i).Last = -1
                    End If
                End If
            Next

            ' Remove invalid refereces
            i = 0
            ' Index loop, because RemoveAt shifts later items down.
            While i < rsltAr.Count
                If rsltAr(i).Last < 0 Then
                    rsltAr.RemoveAt(i)
                Else
                    i += 1
                End If
            End While

            ' Add items that are not already in the list
            Try
                ' Whatever is left in l exists on the test but not in the stored list.
                For i = 0 To l.Count - 1
                    Dim newri As New ResultItem(l(i))
                    rsltAr.Add(newri)
                Next

                ' Sorting by name means the list order, and with it the column order, can differ
                ' from the order the test registers its results.
                rsltAr.Sort(Function(a As ResultItem, b As ResultItem) String.Compare(a.RsltName, b.RsltName))
            Catch ex As Exception
                ExceptionHandler("Complement Sorting", ex, ErrModID)
            End Try
        Catch ex As Exception
            ExceptionHandler("ComplementResults", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Converts a Boolean to 1 or 0 for the statistic flags written into SQL text.
    ''' </summary>
    Private Function clogic(ByVal p1 As Boolean) As Byte
        If p1 Then
            Return 1
        End If
        Return 0
    End Function

#End Region

End Class
