' Keeps a named set of derived values that other tests can use as inputs for parameters they leave
' empty. Each paramItem takes a numeric result from a linked test, binds it as x in a per-channel
' muParser instance, evaluates its formula and clamps it. Each VarItem copies a result without a
' formula, and CustomList holds user choices that are stored alongside. Before a linked test runs,
' the RunTestEvent handler fills that test's null parameters from current values and remembers
' which ones it filled; after the run it sets them back to null and recollects values from the new
' results. RunTest publishes the current values as this set's own results, and all three lists
' persist to the GenericParameterSets table, keyed by TestID.
Imports muParserNET2
Public Class clsParameterSet
    Inherits clsQSTTestNET


    ''' <summary>
    ''' Set through SetDBase; StoreParameters and RestoreParameters do nothing while it is Nothing.
    ''' </summary>
    Dim dbPTR As OleDb.OleDbConnection
    Private Const MyTableName As String = "GenericParameterSets"

    ''' <summary>
    ''' One parser per channel, indexed by CurHdw.MRChannel, so variables bound for channel 0 and
    ''' channel 1 never mix; both are created in New.
    ''' </summary>
    Private lAWK(1) As Parser


    ''' <summary>
    ''' In ParamList, FormulaOrValue is evaluated with x bound to result ResultID of the test at
    ''' TestKey, then clamped to MinValue and MaxValue. In CustomList, FormulaOrValue holds the
    ''' chosen text and FormulaKeywords holds the allowed choices.
    ''' </summary>
    Public Class paramItem
        Public Property ParamName As String = ""
        Public Property FormulaOrValue As String = "x"
        Public Property TestID As String = ""
        Public Property TestSetup As Integer = 1
        Public Property ResultID As String = ""

        Public Property MinValue As Nullable(Of Double)
        Public Property MaxValue As Nullable(Of Double)

        ''' <summary>
        ''' "" means no linked test, "?" means loaded from the database but not yet matched to a
        ''' loaded test, and any other value is the key of a loaded test.
        ''' </summary>
        Public Property TestKey As String = ""
        Public Property Registered As Boolean = False
        ''' <summary>
        ''' One slot per channel, so CurHdw.MRChannel must be 0 or 1 whenever CurrentValue is read
        ''' or written.
        ''' </summary>
        Private lCurValue(1) As Object
        Public FormulaKeywords() As String

        Public Property CurrentValue As Object
            Get
                Return lCurValue(CurHdw.MRChannel)
            End Get
            Set
                lCurValue(CurHdw.MRChannel) = Value
            End Set
        End Property
        Public Sub ResetCurVal()
            lCurValue(0) = Nothing
            lCurValue(1) = Nothing
        End Sub
        ''' <summary>
        ''' Returns the position of FormulaOrValue in FormulaKeywords; for example, keywords
        ''' {"Off","On"} with the value "On" give 1. It returns -1 when there are no keywords or no
        ''' match.
        ''' </summary>
        Public Function ParseUserSelection() As Integer
            If FormulaKeywords Is Nothing Then Return -1
            If FormulaKeywords.Contains(FormulaOrValue) Then Return Array.IndexOf(FormulaKeywords, FormulaOrValue)
            Return -1
        End Function
    End Class
    ''' <summary>
    ''' A raw result copied without a formula and exposed under VarName; the name is lowercased when
    ''' it is used as a parser variable.
    ''' </summary>
    Public Class VarItem
        Public Property VarName As String = "A"
        Public Property TestID As String = ""
        Public Property TestSetup As Integer = 1
        Public Property ResultID As String = ""

        Public Property MinValue As Nullable(Of Double)
        Public Property MaxValue As Nullable(Of Double)

        Public Property TestKey As String = ""
        Private lCurValue(1) As Object
        Public Property CurrentValue As Object
            Get
                Return lCurValue(CurHdw.MRChannel)
            End Get
            Set
                lCurValue(CurHdw.MRChannel) = Value
            End Set
        End Property
        Public Sub ResetCurVal()
            lCurValue(0) = Nothing
            lCurValue(1) = Nothing
        End Sub
    End Class
    ''' <summary>
    ''' Stored as ParamType 0, with CustomList as 1 and VarList as 2; ParamList followed by VarList
    ''' fixes the order of this set's results.
    ''' </summary>
    Public ParamList As New List(Of paramItem)
    Public VarList As New List(Of VarItem)
    Public CustomList As New List(Of paramItem)

    ''' <summary>
    ''' Find returns Nothing for an unknown name, so pName must exist in CustomList for these
    ''' accessors and setters.
    ''' </summary>
    Function GetCustomParamInteger(pName As String) As Integer
        Return CustomList.Find(Function(p) p.ParamName = pName).ParseUserSelection()
    End Function
    Function GetCustomParamString(pName As String) As String
        Return CustomList.Find(Function(p) p.ParamName = pName).FormulaOrValue
    End Function

    ''' <summary>
    ''' vi indexes FormulaKeywords, so the keywords must be set and vi must be within the array; the
    ''' value actually stored is the keyword text.
    ''' </summary>
    Sub setCustomParamInteger(pName As String, vi As Integer)
        Dim pi As paramItem = CustomList.Find(Function(p) p.ParamName = pName)
        pi.FormulaOrValue = pi.FormulaKeywords(vi)
    End Sub
    Sub setCustomParamString(pName As String, vstr As String)
        Dim pi As paramItem = CustomList.Find(Function(p) p.ParamName = pName)
        pi.FormulaOrValue = vstr
    End Sub

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive ConnectDeviceTerminate and
    ''' RunTestEvent from the shared Quasi object.
    ''' </summary>
    Private WithEvents qEvents As QuasiCls

    ''' <summary>
    ''' Resolves "?" keys by looking up the loaded test through TestID and TestSetup. An item whose
    ''' test is not found keeps "?" and is retried on the next call, because TestActionPending and
    ''' QuasiTestsUpdated call this first.
    ''' </summary>
    Private Sub AssignTestKeys()
        For Each TF As paramItem In ParamList
            If TF.TestKey = "?" Then
                Dim ts As TestShell = qEvents.TestObj(TF.TestID, TF.TestSetup)
                If Not ts Is Nothing Then TF.TestKey = ts.Key
            End If
        Next
        For Each TF As VarItem In VarList
            If TF.TestKey = "?" Then
                Dim ts As TestShell = qEvents.TestObj(TF.TestID, TF.TestSetup)
                If Not ts Is Nothing Then TF.TestKey = ts.Key
            End If
        Next
    End Sub

    ''' <summary>
    ''' Ensures that each test parameter allowing null has a paramItem of the same name. New entries
    ''' start unlinked with formula "1" (the Integer 1 is converted to a string). Existing entries
    ''' are only flagged Registered, while entries restored from the database start unflagged.
    ''' </summary>
    Public Sub RegisterNullableParams(ByVal colparams As List(Of clsTestParam))
        For Each TP As clsTestParam In colparams
            If TP.AllowNull Then
                Dim tpParameter As String = TP.Parameter
                If Not ParamList.Exists(Function(p) p.ParamName = tpParameter) Then
                    ParamList.Add(New paramItem With {.ParamName = tpParameter, .TestID = "", .ResultID = "", .FormulaOrValue = 1, .Registered = True})
                Else
                    ParamList.Find(Function(p) p.ParamName = tpParameter).Registered = True
                End If
            End If
        Next
    End Sub

    Public Function GetCurrentValue(ByVal tpParameter As String) As Object
        Dim pi As paramItem = ParamList.Find(Function(o) o.ParamName = tpParameter)
        If pi Is Nothing Then Return Nothing
        Return pi.CurrentValue
    End Function
    ''' <summary>
    ''' Fills only parameters that allow null and currently hold Nothing, and appends each filled
    ''' name to NullParamSetlist so RestoreNullsAfterTest can undo exactly those. An unknown or
    ''' unmeasured value leaves the parameter null and shows a message.
    ''' </summary>
    Public Sub FillInValues(ByRef colParams As List(Of clsTestParam), ByRef NullParamSetlist As List(Of String))

        For Each TP As clsTestParam In colParams
            If TP.AllowNull AndAlso TP.Value Is Nothing Then
                Dim tpParameter As String = TP.Parameter
                Dim pi As paramItem = ParamList.Find(Function(o) o.ParamName = tpParameter)
                If pi IsNot Nothing Then
                    ' Reads the slot for the current channel, so a value measured only on the
                    ' other channel counts as not yet measured.
                    If pi.CurrentValue IsNot Nothing Then

                        TP.Value = pi.CurrentValue
                        NullParamSetlist.Add(tpParameter)
                    Else
                        gUserMsgBox("Value " & tpParameter & " has not yet been measured", MsgBoxStyle.Information, "Quasi 97", 0)

                    End If
                Else
                    gUserMsgBox("Parameterset does not contain " & TP.Parameter, MsgBoxStyle.Information, "Quasi 97", 0)

                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs after test tPtr has run: variables linked to it are copied from its first result set,
    ''' and parameters linked to it are re-evaluated through CollectOneValue. Items linked to other
    ''' tests keep their values.
    ''' </summary>
    Public Sub CollectValues(tPtr As clsQSTTestNET)
        For Each aVI As VarItem In VarList.Where(Function(v) v.TestKey = tPtr.Key)
            GetVar(CurHdw.MRChannel, aVI.TestKey, aVI.ResultID, aVI.VarName.ToLower)
            ' GetVar defines the variable only for a numeric result, so a missing or non-numeric
            ' result stores Nothing.
            If lAWK(CurHdw.MRChannel).GetVar().ContainsKey(aVI.VarName.ToLower) Then
                aVI.CurrentValue = lAWK(CurHdw.MRChannel).GetVar()(aVI.VarName.ToLower).Value
            Else
                aVI.CurrentValue = Nothing
            End If
        Next
        For Each TF As paramItem In ParamList.Where(Function(p) p.TestKey = tPtr.Key)
            CollectOneValue(TF.ParamName, False)
        Next
    End Sub
    ''' <summary>
    ''' Undoes FillInValues: only the listed names go back to Nothing, so values the user set on
    ''' other parameters are kept.
    ''' </summary>
    Public Sub RestoreNullsAfterTest(ByRef colParams As List(Of clsTestParam), ByRef ParamSetlist As List(Of String))
        For Each tpParameter As String In ParamSetlist
            Dim TP As clsTestParam = colParams.Find(Function(o) o.Parameter = tpParameter)
            If TP IsNot Nothing Then TP.Value = Nothing
        Next
    End Sub
    ''' <summary>
    ''' Worked example: formula "x*2" with a linked result of 3 gives 6, and with MaxValue 5 the
    ''' stored and returned value is 5. When the test has no results or the result is not numeric,
    ''' the value is 0 before clamping, so MinValue 1 turns it into 1.
    ''' </summary>
    Public Function CollectOneValue(paramName As String, Optional RunAsNeeded As Boolean = False) As Object
        Dim TF As paramItem = ParamList.Find(Function(o) o.ParamName = paramName)
        If TF Is Nothing Then Return Nothing
        If TF.TestKey Is Nothing Then Return Nothing
        Try
            Dim chan As Short = CurHdw.MRChannel

            Dim valnew As Double
            If GetVar(chan, TF.TestKey, TF.ResultID, "x") = False OrElse Not lAWK(chan).GetVar().ContainsKey("x") Then
                valnew = 0
            Else
                ' Lowercased to match the lowercase variable names that GetVar defines.
                lAWK(chan).SetExpr(TF.FormulaOrValue.ToLower)
                valnew = lAWK(chan).Eval
            End If
            ' Min is applied before Max, so if MinValue exceeds MaxValue the result ends at
            ' MaxValue.
            If TF.MinValue IsNot Nothing AndAlso valnew < TF.MinValue Then valnew = TF.MinValue
            If TF.MaxValue IsNot Nothing AndAlso valnew > TF.MaxValue Then valnew = TF.MaxValue
            TF.CurrentValue = valnew
            Return valnew
        Catch e As Exception
            ExceptionHandler("CollectCurrentValue", e, TestID)
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Binds varName to result rsltID of the first entry in the test's colResults. The variable is
    ''' removed first, so a value from an earlier run cannot survive when the new result is missing.
    ''' It returns True whenever results exist and a result ID is given, even if nothing was
    ''' defined, so callers also check ContainsKey.
    ''' </summary>
    Public Function GetVar(ByVal chan As Short, ByVal tKey As String, ByVal rsltID As String, ByVal varName As String) As Boolean
        lAWK(chan).RemoveVar(varName.ToLower)
        If tKey <> "" Then
            With qEvents.TestListLegacy(tKey).TestPtr()
                If .colResults.Count = 0 Then
                    Return False
                End If
                Dim RES As ResultNet = .colResults(0)
                If rsltID <> "" Then
                    Dim rValue As Object = RES.GetResult(rsltID)
                    If IsNumeric(rValue) Then lAWK(chan).DefineVar(varName.ToLower, New ParserVariable(CDbl(rValue)))
                    Return True
                Else
                    Return False
                End If
            End With

        End If
        Return False
    End Function


    ''' <summary>
    ''' Clears the values for both channels and the variables of both parsers, so FillInValues
    ''' reports every value as not yet measured until the linked tests run again.
    ''' </summary>
    Private Sub Quasi_ConnectDeviceTerminate(ByRef connecting As Short) Handles qEvents.ConnectDeviceTerminate
        If connecting = 0 Then
            ' no valid results until connection is complete
            For Each t As paramItem In ParamList
                t.ResetCurVal()
            Next
            For Each t As VarItem In VarList
                t.ResetCurVal()
            Next
            lAWK(0).ClearVar()
            lAWK(1).ClearVar()

        End If

    End Sub

    Public Sub New()
        MyBase.New()
        lAWK(0) = modParser.InitParser()
        lAWK(1) = modParser.InitParser()
        ' Assigning the WithEvents field hooks the Handles methods to Quasi's events.
        qEvents = Quasi

    End Sub
    Protected Overrides Sub Dispose(disposing As Boolean)

        ' Clearing the WithEvents field detaches the handlers, so a disposed set no longer reacts
        ' to test runs.
        qEvents = Nothing

        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Lists of parameters filled before a run, keyed by CurrentDataReference and removed after the
    ''' run. A second pre-run with the same reference before its post-run makes Dictionary.Add
    ''' throw.
    ''' </summary>
    Private npsls As New Dictionary(Of String, List(Of String))
    Private Sub Quasi_RunTestEvent(tsh As clsQSTTestNET, PreNPost As Boolean) Handles qEvents.RunTestEvent
        If tsh Is Nothing Then Exit Sub
        ' True is the call before the test runs, False the call after it.
        If PreNPost Then
            Dim str As New List(Of String)
            FillInValues(tsh.colParameters, str)
            npsls.Add(qEvents.CurrentDataReference, str)
        Else
            If npsls.ContainsKey(qEvents.CurrentDataReference) Then
                RestoreNullsAfterTest(tsh.colParameters, npsls(qEvents.CurrentDataReference))
                npsls.Remove(qEvents.CurrentDataReference)

            Else
                tsh = tsh
            End If
            ' Runs even without a pending entry, so values refresh after every run of a linked
            ' test.
            CollectValues(tsh)
        End If
    End Sub

    ''' <summary>
    ''' Builds one result set, inserted at index 0, from the current channel's values; a value not
    ''' yet measured is reported as an empty string. The order matches MyRegisterResults.
    ''' </summary>
    Public Overrides Sub RunTest()
        If OptParams.AutoClearResults Then ClearResults(False)

        Try
            Dim RES = New ResultNet
            colResults.Insert(0, RES)
            For i As Integer = 0 To ParamList.Count - 1
                Dim TF As paramItem = ParamList(i)
                If TF.CurrentValue Is Nothing Then
                    RES.AddResult2(TF.ParamName, "", 1, False)
                Else
                    RES.AddResult2(TF.ParamName, TF.CurrentValue, 1, False)
                End If
            Next
            For i As Integer = 0 To VarList.Count - 1
                Dim TF As VarItem = VarList(i)
                If TF.CurrentValue Is Nothing Then
                    RES.AddResult2(TF.VarName, "", 1, False)
                Else
                    RES.AddResult2(TF.VarName, TF.CurrentValue, 1, False)
                End If
            Next

            ' Announces the single new result set at index 0.
            RaiseNewResultsAvailable(New Integer(0) {})

            GradeParams.GradeTestNet2(Me, 0)
            RES.AddInfo2(Me, 0, qEvents.CurInfo)
            RaiseNewInfoAvailable()

            ' Logging is skipped in production mode.
            If qEvents.ProductionMode = False Then qEvents.LogResults2(Me, 0, 1, 1, True)

        Catch e As Exception
            ExceptionHandler("RunTest", e, TestID)
        End Try



    End Sub
    ''' <summary>
    ''' The names must keep the same order and count as the values RunTest adds.
    ''' </summary>
    Public Sub MyRegisterResults()
        colResultNames.Clear()

        For i As Integer = 0 To ParamList.Count - 1
            colResultNames.Add(New ResultName(ParamList(i).ParamName))
        Next
        For i As Integer = 0 To VarList.Count - 1
            colResultNames.Add(New ResultName(VarList(i).VarName))
        Next
    End Sub
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        GenericSetDBase(dbPTR, NewDBase)
    End Sub

    ''' <summary>
    ''' Rewrites the whole set: it deletes every row for this SetID and then inserts each item, with
    ''' SortIndex being its position in its own list. TestID and TestSetup are refreshed from the
    ''' linked test so the stored IDs follow the current link; "?" keeps the loaded IDs, so an
    ''' unmatched link is not lost.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If dbPTR Is Nothing Then Exit Sub
        Try
            dbPTR.Open()
            Dim dbcmd As New OleDb.OleDbCommand("DELETE * FROM GenericParameterSets WHERE SetID=?", dbPTR)
            ' SetID is TestID, which returns UserName, the same value the inserts below bind.
            dbcmd.Parameters.AddWithValue("?", If(TestID, ""))
            dbcmd.ExecuteNonQuery()

            Dim paramSets As List(Of paramItem)() = {ParamList, CustomList}
            For pI As Integer = 0 To paramSets.Length - 1
                For i As Integer = 0 To paramSets(pI).Count - 1
                    Dim TF As paramItem = paramSets(pI)(i)

                    If TF.TestKey = "" Then
                        TF.TestID = ""
                        TF.TestSetup = 1
                    Else
                        If TF.TestKey <> "?" Then
                            Dim ts As TestShell = qEvents.TestListLegacy(TF.TestKey)
                            TF.TestID = ts.TestID
                            TF.TestSetup = ts.Setup
                        End If
                    End If

                    ' OleDb binds "?" by position, so the AddWithValue calls must follow the order
                    ' SetID, ParamName, TestID, ResultID, Formula; the numeric fields are written
                    ' into the SQL text.
                    dbcmd.CommandText = "INSERT INTO GenericParameterSets (SetID,SortIndex,ParamName,TestID,TestSetup,ResultID,ParamType,Formula,MinValue,MaxValue) VALUES (?," & i & ",?,?," & TF.TestSetup & ",?," & pI.ToString & ",?," & NullableToDB(TF.MinValue) & "," & NullableToDB(TF.MaxValue) & ")"
                    dbcmd.Parameters.Clear()
                    dbcmd.Parameters.AddWithValue("?", If(UserName, ""))
                    dbcmd.Parameters.AddWithValue("?", If(TF.ParamName, ""))
                    dbcmd.Parameters.AddWithValue("?", If(TF.TestID, ""))
                    dbcmd.Parameters.AddWithValue("?", If(TF.ResultID, ""))
                    dbcmd.Parameters.AddWithValue("?", If(TF.FormulaOrValue, ""))
                    dbcmd.ExecuteNonQuery()

                Next
            Next
            For i As Integer = 0 To VarList.Count - 1
                Dim TF As VarItem = VarList(i)

                If TF.TestKey = "" Then
                    TF.TestID = ""
                    TF.TestSetup = 1
                Else
                    If TF.TestKey <> "?" Then
                        Dim ts As TestShell = qEvents.TestListLegacy(TF.TestKey)
                        TF.TestID = ts.TestID
                        TF.TestSetup = ts.Setup
                    End If
                End If

                ' Variable rows have no Formula column and use ParamType 2.
                dbcmd.CommandText = "INSERT INTO GenericParameterSets (SetID,SortIndex,ParamName,TestID,TestSetup,ResultID,ParamType,MinValue,MaxValue) VALUES (?," & i & ",?,?," & TF.TestSetup & ",?,2," & NullableToDB(TF.MinValue) & "," & NullableToDB(TF.MaxValue) & ")"
                dbcmd.Parameters.Clear()
                dbcmd.Parameters.AddWithValue("?", If(UserName, ""))
                dbcmd.Parameters.AddWithValue("?", If(TF.VarName, ""))
                dbcmd.Parameters.AddWithValue("?", If(TF.TestID, ""))
                dbcmd.Parameters.AddWithValue("?", If(TF.ResultID, ""))
                dbcmd.ExecuteNonQuery()

            Next
        Catch e As Exception
            ExceptionHandler("StoreParameters", e, TestID)
        Finally
            ' State is nonzero whenever the connection is not closed.
            If dbPTR.State Then dbPTR.Close()
        End Try
    End Sub

    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(dbPTR, MyTableName)

    End Sub


    ''' <summary>
    ''' Reads rows of types 0, 1 and 2 in SortIndex order. Rows are matched by name, and unknown
    ''' names are appended after the existing entries. Custom rows restore only the formula, keeping
    ''' FormulaKeywords as set elsewhere. Parameters and variables get TestKey "?" and are resolved
    ''' once all rows are loaded.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        If dbPTR Is Nothing Then Exit Sub
        Try
            dbPTR.Open()

            Dim dbcmd As New OleDb.OleDbCommand("", dbPTR)
            Dim dbreader As OleDb.OleDbDataReader
            ' This single positional parameter is reused by all three SELECT commands.
            dbcmd.Parameters.AddWithValue("?", If(UserName, ""))


            Dim paramSets As List(Of paramItem)() = {ParamList, CustomList}
            For pI As Integer = 0 To paramSets.Length - 1
                dbcmd.CommandText = "SELECT * FROM GenericParameterSets WHERE SetID=? AND ParamType=" & pI.ToString & " ORDER BY SORTINDEX"
                dbreader = dbcmd.ExecuteReader
                Do While dbreader.Read
                    Dim tpParamName As String = dbreader.Item("ParamName")
                    Dim TF As paramItem = paramSets(pI).Find(Function(o) o.ParamName = tpParamName)
                    If TF Is Nothing Then
                        TF = New paramItem
                        paramSets(pI).Add(TF)
                        TF.Registered = False
                    End If
                    TF.ParamName = tpParamName
                    TF.FormulaOrValue = dbreader.Item("Formula")
                    If pI = 0 Then
                        TF.TestKey = "?"
                        TF.TestID = dbreader.Item("TestID")
                        TF.TestSetup = dbreader.Item("TestSetup")
                        TF.ResultID = dbreader.Item("ResultID")
                        TF.MinValue = NullableFromDB(dbreader.Item("MinValue"), GetType(Double))
                        TF.MaxValue = NullableFromDB(dbreader.Item("MaxValue"), GetType(Double))
                    End If

                Loop
                dbreader.Close()

            Next
            dbcmd.CommandText = "SELECT * FROM GenericParameterSets WHERE SetID=? AND ParamType=2 ORDER BY SORTINDEX"
            dbreader = dbcmd.ExecuteReader
            Do While dbreader.Read
                Dim tpParamName As String = dbreader.Item("ParamName")
                Dim TF As VarItem = VarList.Find(Function(o) o.VarName = tpParamName)
                If TF Is Nothing Then
                    TF = New VarItem
                    VarList.Add(TF)
                End If
                TF.VarName = tpParamName
                TF.TestID = dbreader.Item("TestID")
                TF.TestSetup = dbreader.Item("TestSetup")
                TF.TestKey = "?"
                TF.MinValue = NullableFromDB(dbreader.Item("MinValue"), GetType(Double))
                TF.MaxValue = NullableFromDB(dbreader.Item("MaxValue"), GetType(Double))
                TF.ResultID = dbreader.Item("ResultID")
            Loop


            AssignTestKeys() ' after loading the TestID match it to the loaded tests
            ' Registered only after the lists are complete, so the result names match what RunTest
            ' will add.
            MyRegisterResults()
            RaiseRestoreParams()

        Catch e As Exception
            ExceptionHandler("RestoreParameters", e, TestID)
        Finally
            If dbPTR.State Then dbPTR.Close()
        End Try
    End Sub

    Public Overrides Function CheckRecords(NewDBase As String) As List(Of Short)
        Return Nothing
    End Function

    ''' <summary>
    ''' Reports whether any parameter or variable links to TestUniqueKey; AssignTestKeys runs first
    ''' so that links loaded as "?" count.
    ''' </summary>
    Public Overrides Function TestActionPending(ByRef TestUniqueKey As String) As Boolean
        If TestUniqueKey = "" Then Return False
        AssignTestKeys()
        For Each TF As paramItem In ParamList
            If TF.TestKey = TestUniqueKey Then
                Return True
            End If
        Next
        For Each TF As VarItem In VarList
            If TF.TestKey = TestUniqueKey Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Overrides Sub QuasiTestsUpdated(ByRef TestUniqueKey As String, ByRef Substitute As String)

        ' every test has a unique key which is forever associated with that particular test
        ' every test also loads as ?.  Here we pass in the test's unique key and the key of the 
        ' substitute to use.  All we have to do is find the parameter that points to this test,
        ' and if the substitute is blank, then clear the parameter's testkey,  otherwise
        ' substitute the new key


        AssignTestKeys()
        For Each TF As paramItem In ParamList
            If TF.TestKey = TestUniqueKey Then
                ' Clearing TestID and TestSetup as well makes StoreParameters write the item as
                ' unlinked.
                If Substitute = "" Then
                    TF.TestKey = ""
                    TF.TestID = ""
                    TF.TestSetup = 1
                Else
                    TF.TestKey = Substitute
                End If
            End If
        Next
        For Each TF As VarItem In VarList
            If TF.TestKey = TestUniqueKey Then
                If Substitute = "" Then
                    TF.TestKey = ""
                    TF.TestID = ""
                    TF.TestSetup = 1
                Else
                    TF.TestKey = Substitute
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Used as SetID for every row this set stores or reads.
    ''' </summary>
    Public Overrides ReadOnly Property TestID() As String
        Get
            Return UserName
        End Get
    End Property

    ''' <summary>
    ''' Drops all result sets, including the one RunTest inserted, and notifies listeners.
    ''' </summary>
    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub
    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            Return 0 ' no graph
        End Get
    End Property
    Public Overrides ReadOnly Property ContainsResultPerCycle() As Boolean
        Get
            Return False
        End Get
    End Property

    ' This is used for control enable/disable...  it is a bitwise OR'd vector
    Public Overrides ReadOnly Property FeatureVector() As UInt32
        Get
            Return 64
        End Get
    End Property
    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            Return False
        End Get
    End Property

End Class
