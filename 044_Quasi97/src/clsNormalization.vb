' Holds per-test linear corrections for measured results (value*M+B per result and channel) and
' formula-driven adjustments of test parameters, keeps them in three database tables, and reacts
' to test-run and test-removal events. Normalization rows in ResultGrid are applied by
' NormalizeResult and GetNormParams to the test key chosen by InitTest2. Adaptive and dependent
' parameters hold M and B formula strings whose single isolated letters name AdaptVar slots; four
' parsers evaluate them, chosen by variable list and by the parity of the current MR channel.
' Before a run, MeasureAllAdaptParameters snapshots original parameter values and may run the
' tests that feed empty letters; after it, SetAdaptiveVars copies result statistics into the
' letters and RestoreOriginalParameters puts the parameters back. SetDBase has to supply a
' connection first, because RestoreParameters and StoreParameters do nothing while it is Nothing.
Option Explicit On
Option Infer On
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Reflection
Imports System.Diagnostics.CodeAnalysis
Imports NLog
Imports muParserNET2

<ClassInterface(ClassInterfaceType.AutoDual)> <ComVisible(True)> _
Public Class clsNormalization
#Region "Member Variables"
  ''' <summary>
  ''' Prefix passed to ExceptionHandler so every error raised here is tagged with this class.
  ''' </summary>
  Private Const ErrModID$ = "clsNormalization:"
  ''' <summary>
  ''' Opened and closed inside each RestoreParameters and StoreParameters call; Nothing means no
  ''' database, and both calls then skip all work.
  ''' </summary>
  Private dbPtr As OleDb.OleDbConnection
  ''' <summary>
  ''' Normalization rows are read and deleted per tester serial (QuasiSN); the AdaptiveVars and
  ''' AdaptiveParams tables are read and rewritten whole.
  ''' </summary>
  Private Const DBTable$ = "Normalization"
  Private Const DBAdVars = "AdaptiveVars"
  Private Const dbAdParams$ = "AdaptiveParams"
#End Region

#Region "QUASIDB Event handling"

  <ComVisible(False)>
  Public AdaptiveParams As New List(Of AdaptParam)
  <ComVisible(False)>
  Public AdaptiveVars As New List(Of AdaptVar)
  <ComVisible(False)>
  Public DependentParams As New List(Of AdaptParam)
  <ComVisible(False)>
  Public DependencyVars As New List(Of AdaptVar)
  <ComVisible(False)>
  Public ResultGrid As New List(Of NormParam)

  Private DependentVarTestRan As New List(Of String)
  ''' <summary>
  ''' Source of the run, update and pending-action events handled below; the handlers only fire once
  ''' this field is assigned.
  ''' </summary>
  Friend WithEvents QuasiEvents As QuasiCls

  ''' <summary>
  ''' One parameter layer per test key, added in MeasureAllAdaptParameters and removed in
  ''' RestoreOriginalParameters; Collection.Add throws on a duplicate key, so those two calls must
  ''' alternate for a test.
  ''' </summary>
  Private ColStressParamLayer As New Collection
  ''' <summary>
  ''' Test keys whose run is in progress inside MeasureAdaptParameter, used to detect a test that
  ''' needs its own letters.
  ''' </summary>
  Private AdaptiveVarTestRan As New List(Of String)
  ''' <summary>
  ''' Four parsers: 0 and 1 serve DependencyVars, 2 and 3 serve AdaptiveVars, and within each pair
  ''' the even or odd index follows MR channel parity.
  ''' </summary>
  Private AWK(3) As Parser

  ''' <summary>
  ''' Set by InitTest2 and read by NormalizeResult and GetNormParams to pick the rows of the current
  ''' test.
  ''' </summary>
  Public mvarTestKey As String
  Public RerunTestInEngineering As Boolean
  ''' <summary>
  ''' Strings placed into ModulesAffected by TestActionPending and looked up again in
  ''' QuasiTestsUpdated.
  ''' </summary>
  Private Const NormalizationMoniker$ = "NORMALIZATION"
  Private Const AdaptParamMoniker$ = "ADAPTIVE PARAMETERS"
#End Region

#Region "API"
  Friend Sub ImportTest(ByRef TestID$, ByVal dbFrom$, ByRef TestSetupFrom As Short, ByRef dbTo As OleDb.OleDbConnection, ByRef TestSetupTo As Short)

  End Sub

  ''' <summary>
  ''' Duplicates the source test's adaptive parameters and normalization rows under the destination
  ''' key, then rewrites the database.
  ''' </summary>
  Public Sub CopyTest(ByRef source As TestShell, ByRef dest As TestShell)
    Try
      'Copy Adapt Params if any
      Dim TempAdPa As New List(Of Object)
      Dim TempNorm As New List(Of Object)
      ' New copies are gathered first and appended after the loop, because adding to a List while
      ' For Each enumerates it throws.
      For Each ap In AdaptiveParams
        If ap.test_key = source.Key Then
          ' Clone is MemberwiseClone, so the copy starts with every field of the original and only
          ' test_key is changed.
          Dim newap As AdaptParam = ap.Clone
          newap.test_key = dest.Key
          TempAdPa.Add(newap)
        End If
      Next
      For IDX As Integer = 0 To TempAdPa.Count - 1
        AdaptiveParams.Add(CType(TempAdPa(IDX), AdaptParam))
      Next
      TempAdPa.Clear()
      ' Copy normalization results if any
      For Each nr In ResultGrid
        If nr.test_key = source.Key Then
          Dim newnr As NormParam = nr.Clone
          newnr.test_key = dest.Key
          TempNorm.Add(newnr)
        End If
      Next
      For IDX As Integer = 0 To TempNorm.Count - 1
        ResultGrid.Add(CType(TempNorm(IDX), NormParam))
      Next
      TempNorm.Clear()
      ' StoreParameters rewrites all three tables, so the copies persist at once.
      StoreParameters()

    Catch ex As Exception
      ExceptionHandler("CopyTest ", ex, ErrModID)
    End Try
  End Sub
  ''' <summary>
  ''' Return the Character in the  Adaptive variable table of the Result plus Statistic number.
  '''  If There is no Matching TestID,Result and stat index
  ''' A new Adaptive variable Will be created with the next Available character
  ''' </summary>
  ''' <param name="TestID"></param>
  ''' <param name="TestSetup"></param>
  ''' <param name="RSLTName">Name Of the result that Will be stored into the dependency variable</param>
  ''' <param name="Statnum">stat number that Will be stored</param>
  ''' <returns>Return ""when The maximum AdaptiveVar Size was reached</returns>
  ''' <remarks></remarks>
  Public Function RegisterDependencyVar(ByVal TestID$, ByVal TestSetup As Short, ByVal RSLTName$, ByVal Statnum As Byte) As String
    ' Returns the existing letter for (test, result, stat), otherwise the first free letter A to
    ' Z, or "" when the test is unknown or all 26 are taken.
    Dim TestKey$
    Dim j As Short
    Dim AllChars$ = ""
    Dim CurTShell As TestShell
    CurTShell = Quasi.TestObj(TestID, TestSetup)
    If CurTShell Is Nothing Then
      Return ""
    End If
    TestKey = CurTShell.Key
    ' Concatenates the letters in use, e.g. "ABD", for the free-letter search below.
    For Each AdV In DependencyVars
      AllChars &= AdV.Var_Char
    Next
    Try
      ' Find returns Nothing when no entry matches, so reading Var_Var_Char throws
      ' NullReferenceException and the Catch branch becomes the allocation path.
      Return DependencyVars.Find(Function(o) o.test_key = TestKey And o.rslt_name = RSLTName And o.stat_Num = Statnum).Var_Char
    Catch ex As Exception
      AllChars = StrConv(AllChars, VbStrConv.Uppercase)
      ' With "ABD" taken the loop exits at C; when no letter is free it finishes with j one past
      ' Asc("Z"), which the next test catches.
      For j = CShort(Asc("A")) To CShort(Asc("Z"))
        If InStr(1, AllChars, Chr(j)) = 0 Then
          Exit For
        End If
      Next
      If j <= Asc("Z") Then
        'All chars aren't taken
        Dim NewAdaptVar As New clsNormalization.AdaptVar
        NewAdaptVar.test_key = TestKey
        NewAdaptVar.test_key = TestKey
        NewAdaptVar.rslt_name = RSLTName
        NewAdaptVar.stat_Num = Statnum
        NewAdaptVar.Var_Char = Chr(j)
        ' The new letter is defined at once in both dependency parsers.
        DependencyVars.Add(NewAdaptVar)
        AWK(0).DefineVar(NewAdaptVar.Var_Char.ToLower, New ParserVariable(0.0))
        AWK(1).DefineVar(NewAdaptVar.Var_Char.ToLower, New ParserVariable(0.0))
        Return NewAdaptVar.Var_Char
      Else
        'All Characters are taken
        Return ""
      End If

    End Try

  End Function
  ''' <summary>
  ''' To be called AFTER register.  CurIndex and CurSubIndex should be the values that the object will have in CurrentHead and SubQueue1Index
  ''' If the dependentparams list already has this testkey and paramname, then do NOT add it to the
  ''' list and return False
  ''' </summary>
  ''' <param name="TestID"></param>
  ''' <param name="TestSetup"></param>
  ''' <param name="paramName"></param>
  ''' <param name="Mval_">Multiplier string for the given parameter</param>
  ''' <param name="bVal_">b value string for the given parameter</param>
  ''' <param name="rerun_">When true remeasure when higher queue module is being executed</param>
  ''' <returns>return false in case the key is not known</returns>
  ''' <remarks></remarks>
  Public Function RegisterDependentParams(ByRef TestID As String, ByRef TestSetup As Short, ByVal paramName$, ByRef Mval_ As String, ByRef bVal_ As String, ByRef rerun_ As Boolean, ByRef minval_ As String, ByRef maxval_ As String) As Boolean
    ' Returns False for an unknown test and for a duplicate (key, name); a duplicate keeps its
    ' earlier formulas and limits.
    Dim key As String
    Dim T As TestShell = Quasi.TestObj(TestID, TestSetup)
    If T Is Nothing Then
      Return False
    End If
    key = T.Key
    Try
      ' Uniqueness is per test key and parameter name.
      If DependentParams.Find(Function(o) o.test_key = key And o.Param_name = paramName) Is Nothing Then
        Dim newVar As New AdaptParam
        newVar.test_key = key
        newVar.Param_name = paramName
        newVar.MVal = Mval_
        newVar.BVal = bVal_
        newVar.Rerun = rerun_
        ' New entries are always enabled.
        newVar.Enable = True
        newVar.minval = minval_
        newVar.Maxval = maxval_
        DependentParams.Add(newVar)
        Return True
      Else
        Return False
      End If
    Catch ex As Exception
      ExceptionHandler("RegisterDependentParams ", ex, ErrModID)
      Return False
    End Try
  End Function

  Public ReadOnly Property QuasiSN() As Short
    Get
      ' When not normalizing by tester serial all rows use serial 0, so every tester shares the
      ' same Normalization rows.
      If OptParams.NormalizeByTesterSN Then
        Return CShort(CurHdw.QSTSerNumber)
      Else
        Return 0
      End If
    End Get
  End Property

  <Obsolete("use InitTest2")>
  Public Sub InitTest(ByRef TestID$, Optional ByRef SetupNum As Short = -1)
    InitTest2(TestID, SetupNum)
  End Sub
  ''' <summary>
  ''' An unknown test leaves mvarTestKey unchanged, so normalization keeps using the last resolved
  ''' test.
  ''' </summary>
  Public Sub InitTest2(TestID As String, Optional SetupNum As Short = -1)
    Dim T As TestShell
    T = Quasi.TestObj(TestID, SetupNum)
    If Not T Is Nothing Then
      mvarTestKey = T.Key
    End If
  End Sub

  ''' <summary>
  ''' Applies Value*M+B from the matching row, e.g. M=1.02, B=-0.5 turns 10 into 9.7; non-numeric
  ''' values, a disabled option or no matching row leave Value as it was.
  ''' </summary>
  Public Sub NormalizeResult(ByVal resName$, ByRef Value As Object)
    Dim normpars As NormParam

    If OptParams.Normalization Then
      ' The channel is read once so the lambda compares against a fixed value.
      Dim ch = CurHdw.MRChannel
      normpars = ResultGrid.Find(Function(o) o.test_key = Me.mvarTestKey And o.Enable = True And o.Result = resName And o.Channel = ch)
      If Not normpars Is Nothing Then
        If IsNumeric(Value) Then
          Value = myCDbl(CStr(Value)) * normpars.MVal + normpars.BVal
        End If
      End If
    End If
  End Sub
  ''' <summary>
  ''' Starts from the identity 1 and 0, so callers can always apply M*x+B even when normalization is
  ''' off or no row matches.
  ''' </summary>
  Public Sub GetNormParams(ByVal resName$, ByRef M As Double, ByRef B As Double)
    Dim normpars As NormParam
    Dim ch As Short = CurHdw.MRChannel
    M = 1.0
    B = 0.0
    If OptParams.Normalization Then
      normpars = ResultGrid.Find(Function(o) o.test_key = Me.mvarTestKey And o.Enable = True And o.Result = resName And o.Channel = ch)
      If Not normpars Is Nothing Then
        M = normpars.MVal
        B = normpars.BVal
      End If

    End If
  End Sub


#End Region

  ''' <summary>
  ''' Reloads the three lists from the database, then registers "ADAPTED" results, fixes parameter
  ''' names and rebuilds parser variables; each table has its own Try so one failing table does not
  ''' stop the others.
  ''' </summary>
  Public Sub RestoreParameters()
    'Try to find the testkey. if not found, still store the testID
    Dim tkey As String = ""
    If Not dbPtr Is Nothing Then
      Try
        dbPtr.Open()
        Try
          Dim cmd1 As OleDb.OleDbCommand
          ' Only rows for the current tester serial are read.
          cmd1 = New OleDb.OleDbCommand("SELECT * FROM " & DBTable & " WHERE QSTSN=" & CStr(QuasiSN), dbPtr)
          Dim dbReader = cmd1.ExecuteReader
          ' Cleared only after the query succeeded; if the SELECT throws, the previous rows
          ' remain.
          ResultGrid.Clear()
          Dim setup As Short
          While dbReader.Read
            Dim newnorm As New NormParam
            ' Rows with an empty Test column are skipped.
            If dbReader.Item("Test") <> "" Then
              tkey = CStr(dbReader.Item("Test"))
              setup = CShort(dbReader.Item("TestSetup"))
              ' An unresolved test keeps its raw test ID as key, and StoreParameters writes such
              ' keys back unchanged with setup -1.
              Dim x As TestShell = Quasi.TestObj(tkey, setup)
              If Not x Is Nothing Then
                newnorm.test_key = x.Key
              Else
                newnorm.test_key = tkey
              End If
              newnorm.Result = CStr(dbReader.Item("Result"))
              newnorm.Channel = CByte(dbReader.Item("Channel"))
              ' The stored text passes through ConvertToNewSyntax and must then convert to Single;
              ' a row that fails aborts the rest of this table through the Catch.
              newnorm.MVal = CSng(ConvertToNewSyntax(CStr(dbReader.Item("MVal"))))
              newnorm.BVal = CSng(ConvertToNewSyntax(CStr(dbReader.Item("BVal"))))
              newnorm.Enable = CBool(dbReader.Item("Enable"))
              newnorm.QSTSN = CStr(dbReader.Item("QSTSN"))
              ResultGrid.Add(newnorm)
            End If
          End While
        Catch ex As Exception
          ExceptionHandler("RestoreParameters1 ", ex, ErrModID)
        End Try

        Try
          AdaptiveVars.Clear()
          Dim cmd2 As New OleDb.OleDbCommand("SELECT * FROM " & DBAdVars, dbPtr)
          Dim dbReader2 As OleDb.OleDbDataReader = cmd2.ExecuteReader
          While dbReader2.Read
            Dim tempAdVar As New AdaptVar
            Dim setup As Short
            If dbReader2.Item("Test") <> "" Then
              tkey = CStr(dbReader2.Item("Test"))
              setup = CShort(dbReader2.Item("TestSetup"))
              If tkey = "" Then
                tempAdVar.test_key = tkey
              Else
                Try
                  ' If TestObj returns Nothing, reading Key throws and the Catch keeps the raw
                  ' test ID.
                  tempAdVar.test_key = Quasi.TestObj(tkey, setup).Key
                Catch
                  tempAdVar.test_key = tkey
                End Try
              End If
              tempAdVar.Var_Char = CStr(dbReader2.Item("Name"))
              tempAdVar.rslt_name = CStr(dbReader2.Item("Result"))
              ' The table stores a zero-based stat and stat_Num is one-based: Stat 0 gives
              ' stat_Num 1, and StoreParameters subtracts 1 again.
              tempAdVar.stat_Num = CByte(1 + dbReader2.Item("Stat"))
              AdaptiveVars.Add(tempAdVar)
            End If
          End While
        Catch ex As Exception
          ExceptionHandler("RestoreParameters2 ", ex, ErrModID)
        End Try

        Try
          AdaptiveParams.Clear()
          Dim cmd3 As New OleDb.OleDbCommand("SELECT * FROM " & dbAdParams, dbPtr)
          Dim dbReader3 As OleDb.OleDbDataReader = cmd3.ExecuteReader
          While dbReader3.Read
            Dim tempAP As New AdaptParam
            Dim setup As Short
            If dbReader3.Item("Test") <> "" Then
              tkey = CStr(dbReader3.Item("Test"))
              setup = CShort(dbReader3.Item("TestSetup"))
              ' The raw ID is kept unless TestObj resolves the test.
              tempAP.test_key = tkey
              Try
                Dim TShell As TestShell
                TShell = Quasi.TestObj(tkey, setup)
                If Not TShell Is Nothing Then
                  tempAP.test_key = TShell.Key
                End If
              Catch

              End Try
              tempAP.Param_name = CStr(dbReader3.Item("Parameter"))
              tempAP.MVal = ConvertToNewSyntax(CStr(dbReader3.Item("MVal")))
              tempAP.BVal = ConvertToNewSyntax(CStr(dbReader3.Item("BVal")))
              tempAP.Enable = CBool(dbReader3.Item("Enable"))
              tempAP.Rerun = CBool(dbReader3.Item("Rerun"))
              ' Null Min or Max leaves "" from the constructor, which IsNumeric rejects, so
              ' GetAdaptParam2 applies no limit.
              If Not IsDBNull(dbReader3.Item("Min")) Then
                tempAP.minval = CStr(dbReader3.Item("Min"))
              End If
              If Not IsDBNull(dbReader3.Item("Max")) Then
                tempAP.Maxval = CStr(dbReader3.Item("Max"))
              End If
              ' Rows without a parameter name are dropped.
              If tempAP.Param_name <> "" And tkey <> "" Then
                AdaptiveParams.Add(tempAP)
              End If
            End If
          End While
        Catch ex As Exception
          ExceptionHandler("RestoreParameters3 ", ex, ErrModID)
        End Try

        'Register Adaptive results if any
        RegisterAdaptResults()

        'Validate the Testparam names within the Adpative Params
        ValidateTestParamNames(DependentParams)
        ValidateTestParamNames(AdaptiveParams)

        ' Has to follow the reload so the parser variables match the letters just loaded.
        Me.ResetAdaptivevars()

      Catch ex As Exception
        ExceptionHandler("RestoreParameters ", ex, ErrModID)
      Finally
        ' Closes the connection whether or not a step threw.
        If dbPtr.State <> ConnectionState.Closed Then
          dbPtr.Close()
        End If
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Replaces the stored rows with the lists in memory: each table is deleted and then filled with
  ''' one INSERT per entry; an exception stops that table's loop and the later tables are still
  ''' written.
  ''' </summary>
  Public Sub StoreParameters()
    Dim TestID$ = ""
    Dim setup As Short
    If Not dbPtr Is Nothing Then
      Try
        dbPtr.Open()

        Try
          'First kill all old normalization parameters
          Dim killcmd As New OleDb.OleDbCommand("DELETE * FROM " & DBTable & " WHERE QSTSN=" & QuasiSN, dbPtr)
          killcmd.ExecuteNonQuery()
          Dim cmd As OleDb.OleDbCommand
          For Each NP As NormParam In ResultGrid
            Dim tShell As TestShell
            ' Keys known to the test list are stored as test ID and setup; other keys are stored
            ' as they are with setup -1.
            If Quasi.TestListLegacy.ContainsKey(NP.test_key) Then
              tShell = Quasi.TestListLegacy(NP.test_key)
              TestID = tShell.TestID
              setup = tShell.Setup
            Else
              TestID = NP.test_key
              setup = -1
            End If

            cmd = New OleDb.OleDbCommand("", dbPtr)
            ' Numbers are inlined with InvariantCulture so the decimal separator is a point in any
            ' locale; text goes through ? placeholders, which OLE DB binds by position, so the
            ' AddWithValue order must match the column order.
            cmd.CommandText = "INSERT INTO " & DBTable & " (Test,TestSetup,Result,Channel,MVal,BVal,Enable, QSTSN) " &
                              "VALUES (?, " & CStr(setup) & ", ?, " & NP.Channel & "," & NP.MVal.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & NP.BVal.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," &
                              CStr(NP.Enable) & "," & CStr(QuasiSN) & ")"
            ' If(x, "") turns a Nothing string into an empty value for the parameter.
            cmd.Parameters.AddWithValue("@Test", If(TestID, ""))
            cmd.Parameters.AddWithValue("@Result", If(NP.Result, ""))
            cmd.ExecuteNonQuery()
          Next
        Catch ex As Exception
          ExceptionHandler("StoreParameters1 ", ex, ErrModID)
        End Try

        Try
          'Delete all Adaptive VARS
          Dim cmd As OleDb.OleDbCommand
          Dim txt$
          Dim testID2$
          Dim killcmd As New OleDb.OleDbCommand("DELETE * FROM " & DBAdVars, dbPtr)
          killcmd.ExecuteNonQuery()
          For Each AV As AdaptVar In AdaptiveVars
            testID2 = AV.test_key
            If testID2 = "" Then
              'Shared variable => test ID = param name
              TestID = AV.test_key
              setup = -1
            ElseIf Quasi.TestListLegacy.ContainsKey(AV.test_key) Then
              Dim tshell As TestShell
              tshell = Quasi.TestListLegacy(AV.test_key)
              TestID = tshell.TestID
              setup = tshell.Setup
            Else
              TestID = AV.test_key
              setup = -1
            End If
            txt = "INSERT INTO " & DBAdVars & "(Test,Testsetup,Result,Stat,Name) VALUES (" &
                 "?, " & CStr(setup) & ", ?, " & CStr(AV.stat_Num - 1) & ", ?)"

            cmd = New OleDb.OleDbCommand(txt, dbPtr)
            cmd.Parameters.AddWithValue("@Test", If(TestID, ""))
            cmd.Parameters.AddWithValue("@Result", If(AV.rslt_name, ""))
            cmd.Parameters.AddWithValue("@Name", If(AV.Var_Char, ""))
            cmd.ExecuteNonQuery()

          Next
        Catch ex As Exception
          ExceptionHandler("StoreParameters2 ", ex, ErrModID)
        End Try

        Try
          'Delete all Adaptive Params
          Dim killcmd As New OleDb.OleDbCommand("DELETE * FROM " & dbAdParams, dbPtr)
          killcmd.ExecuteNonQuery()
          For Each AP As AdaptParam In AdaptiveParams
            ' Entries with an empty test key are not inserted, so they are gone from the table
            ' after this store.
            If AP.test_key <> "" Then
              'shared var => test ID = param name
              If Quasi.TestListLegacy.ContainsKey(AP.test_key) Then
                Dim tShell As TestShell
                tShell = Quasi.TestListLegacy(AP.test_key)
                TestID = tShell.TestID
                setup = tShell.Setup
              Else
                TestID = AP.test_key
                setup = -1
              End If
              Dim cmd As New OleDb.OleDbCommand("", dbPtr)
              ' Min and Max are bracketed so they are read as column names; Rerun and Enable are
              ' inlined as True or False text.
              cmd.CommandText = "INSERT INTO " & dbAdParams & " (Test,TestSetup,Parameter,MVal,BVal,Rerun,[Min],[Max],Enable) VALUES (?, " &
                CStr(setup) & ", ?, ?, ?, " & CStr(AP.Rerun) & ", ?, ?, " & CStr(AP.Enable) & ")"
              cmd.Parameters.AddWithValue("@Test", If(TestID, ""))
              cmd.Parameters.AddWithValue("@Parameter", If(AP.Param_name, ""))
              cmd.Parameters.AddWithValue("@MVal", If(AP.MVal, ""))
              cmd.Parameters.AddWithValue("@BVal", If(AP.BVal, ""))
              cmd.Parameters.AddWithValue("@Min", If(AP.minval, ""))
              cmd.Parameters.AddWithValue("@Max", If(AP.Maxval, ""))
              cmd.ExecuteNonQuery()
            End If
          Next
        Catch ex As Exception
          ExceptionHandler("StoreParameters3 ", ex, ErrModID)
        End Try

      Catch ex As Exception
        ExceptionHandler("StoreParameters ", ex, ErrModID)
      Finally
        If dbPtr.State <> ConnectionState.Closed Then
          dbPtr.Close()
        End If
      End Try
    End If
  End Sub


  Public Sub New()
    Try
      For j As Integer = 0 To 3
        ' Creates the four parsers that the index scheme in the AWK field relies on.
        AWK(j) = InitParser()
      Next
    Catch ex As Exception
      ExceptionHandler("New", ex, ErrModID)
    End Try

  End Sub
  ''' <summary>
  ''' Handles a test update: finds this class's monikers in the 1-based ModulesAffected collection,
  ''' removes each with its paired SubTestCol entry, and passes the matching rows to
  ''' ADOUtils.RemoveOrSubAllMatching, together with a setter copying test_key and a template
  ''' carrying the sub-test key, or Nothing when that key is empty.
  ''' </summary>
  Private Sub QuasiEvents_QuasiTestsUpdated(ByVal TestKeyRemoving As String, ByRef ModulesAffected As Object, ByRef SubTestCol As Object) Handles QuasiEvents.QuasiTestsUpdated
    Try
      Dim i As Short
      Dim Num As Short
      Dim subtestKeyRemoved As String
      Dim doStore As Boolean = False

      Num = ModulesAffected.Count
      i = 1
      Do Until i > Num
        ' Only the first NORMALIZATION entry is handled; the Exit Do after Remove avoids indexing
        ' a collection whose items have shifted.
        If ModulesAffected.Item(i) = NormalizationMoniker Then
          subtestKeyRemoved = CStr(SubTestCol.Item(i))
          ModulesAffected.Remove(i)
          If TestKeyRemoving <> "" Then
            'remove normparams for this testkey
            doStore = doStore Or ADOUtils.RemoveOrSubAllMatching(ResultGrid, Function(a) a.test_key = TestKeyRemoving,
                                               Sub(a, b) a.test_key = b.test_key,
                                                        If(subtestKeyRemoved = "", Nothing, New NormParam With {.test_key = subtestKeyRemoved}))

          End If
          SubTestCol.Remove(i)
          Exit Do
        End If
        i = CShort(i + 1)
      Loop

      Num = ModulesAffected.Count
      i = 1
      Do Until i > Num
        If ModulesAffected.Item(i) = AdaptParamMoniker Then
          subtestKeyRemoved = CStr(SubTestCol.Item(i))
          ModulesAffected.Remove(i)
          SubTestCol.Remove(i)
          ' With no test key given the entries are still removed from both collections, but no
          ' rows are touched.
          If TestKeyRemoving = "" Then Exit Do
          'remove adaptvars for this testkey
          doStore = doStore Or ADOUtils.RemoveOrSubAllMatching(AdaptiveVars, Function(a) a.test_key = TestKeyRemoving,
                                               Sub(a, b) a.test_key = b.test_key,
                                               If(subtestKeyRemoved = "", Nothing, New AdaptVar With {.test_key = subtestKeyRemoved}))
          'remove tempmem for this testkey
          doStore = doStore Or ADOUtils.RemoveOrSubAllMatching(DependencyVars, Function(a) a.test_key = TestKeyRemoving,
                                               Sub(a, b) a.test_key = b.test_key,
                                               If(subtestKeyRemoved = "", Nothing, New AdaptVar With {.test_key = subtestKeyRemoved}))
          'remove adaptparams for this testkey
          doStore = doStore Or ADOUtils.RemoveOrSubAllMatching(AdaptiveParams, Function(a) a.test_key = TestKeyRemoving,
                                               Sub(a, b) a.test_key = b.test_key,
                                               If(subtestKeyRemoved = "", Nothing, New AdaptParam With {.test_key = subtestKeyRemoved}))
          'remove dependparams for this testkey
          doStore = doStore Or ADOUtils.RemoveOrSubAllMatching(DependentParams, Function(a) a.test_key = TestKeyRemoving,
                                               Sub(a, b) a.test_key = b.test_key,
                                               If(subtestKeyRemoved = "", Nothing, New AdaptParam With {.test_key = subtestKeyRemoved}))

          Exit Do
        End If
        i = CShort(i + 1)
      Loop
      If doStore Then StoreParameters()
    Catch ex As Exception
      ExceptionHandler("QuasiTestsUpdated", ex, ErrModID)
    End Try

  End Sub

  ''' <summary>
  ''' Before a run, snapshots and measures the adaptive parameters; after it, loads result
  ''' statistics into the letters and restores the original parameter values.
  ''' </summary>
  Private Sub QuasiEvents_RunTestEvent(ByVal tPtr As clsQSTTestNET, ByVal PreNPost As Boolean) Handles QuasiEvents.RunTestEvent
    If tPtr IsNot Nothing Then
      If PreNPost Then
        MeasureAllAdaptParameters(tPtr.TestID, tPtr.Setup, True)
      Else
        Dim tshell As TestShell
        ' SetAdaptiveVars receives the shell ByRef, and it is written back into the test list
        ' afterwards.
        tshell = Quasi.TestListLegacy(tPtr.Key)
        SetAdaptiveVars(tshell)
        Quasi.TestListLegacy(tPtr.Key) = tshell
        RestoreOriginalParameters(tPtr.TestID, tPtr.Setup)
      End If
    End If
  End Sub
  ''' <summary>
  ''' Tells the caller which of this class's modules hold rows for the test; ADAPTIVE PARAMETERS is
  ''' added at most once even if both adaptive lists match.
  ''' </summary>
  Private Sub QuasiEvents_TestActionPending(ByVal TestKey As String, ByRef ModulesAffected As Object) Handles QuasiEvents.TestActionPending
    Try
      If ResultGrid.Exists(Function(o) o.test_key = TestKey) Then
        ModulesAffected.Add(NormalizationMoniker)
      End If
      If AdaptiveVars.Exists(Function(x) x.test_key = TestKey) Then
        ModulesAffected.Add(AdaptParamMoniker)
      ElseIf AdaptiveParams.Exists(Function(x) x.test_key = TestKey) Then
        ModulesAffected.Add(AdaptParamMoniker)
      End If
    Catch ex As Exception
      ExceptionHandler("TestActionPending", ex, ErrModID)
    End Try
  End Sub
#Region "ADAPTIVE PARAMETER HANDLING"
  ''' <summary>
  ''' Registers an "ADAPTED &lt;name&gt;" result on each known test that has an adaptive parameter;
  ''' MissingMemberException is swallowed so such a test does not stop the loop, while other
  ''' exceptions reach the caller.
  ''' </summary>
  Public Sub RegisterAdaptResults()
    For idx As Short = 0 To AdaptiveParams.Count - 1
      If Quasi.TestListLegacy.ContainsKey(AdaptiveParams(idx).test_key) Then
        Dim tshell As TestShell = Quasi.TestListLegacy(AdaptiveParams(idx).test_key)
        Try
          tshell.RegisterResult("ADAPTED " & AdaptiveParams(idx).Param_name, True)
        Catch ex As MissingMemberException
        End Try
      End If
    Next
  End Sub
  ''' <summary>
  ''' For .NET tests, a name matching no Parameter but matching a PropName is replaced by that
  ''' Parameter's name; a name matching neither only produces a message.
  ''' </summary>
  Private Sub ValidateTestParamNames(ByRef alist As List(Of AdaptParam))
    Try
      For Each ap As AdaptParam In alist
        If Not Quasi.TestListLegacy.ContainsKey(ap.test_key) Then Continue For
        Dim T As TestShell = Quasi.TestListLegacy(ap.test_key)
        If T.NETOBJ Then
          Dim tparam As clsTestParam = CType(T.TestPtr, clsQSTTestNET).colParameters.Find(Function(o) o.Parameter = ap.Param_name)
          If tparam Is Nothing Then
            tparam = CType(T.TestPtr, clsQSTTestNET).colParameters.Find(Function(o) o.PropName = ap.Param_name)
            If Not tparam Is Nothing Then
              ap.Param_name = tparam.Parameter
            Else
              gUserMsgBox("Adaptive parameters can not find  <" & ap.Param_name & "> in " & T.TestID, MsgBoxStyle.OkOnly, "Quasi 97", 0)
            End If
          End If
        End If
      Next
    Catch ex As Exception
      ExceptionHandler("ValidateTestParamNames", ex, ErrModID)
    End Try


  End Sub
  <Obsolete("Use GetAdaptParam2")>
  Public Sub GetAdaptParam(ByRef TestID$, ByRef Setup As Short, ByRef paramName$, ByRef OriginalValue As Object)
    GetAdaptParam2(TestID, Setup, paramName, OriginalValue)
  End Sub
  ''' <summary>
  ''' With paramName set, transforms OriginalValue by M and B and returns after the first match
  ''' without touching the test; with paramName empty, recomputes every enabled parameter of the
  ''' test and writes it back, or for names starting with ":" sends B to the custom stress layer.
  ''' </summary>
  Public Sub GetAdaptParam2(ByVal TestID$, ByVal Setup As Short, ByVal paramName$, ByRef OriginalValue As Object)
    Dim TestKey As String
    Dim M, B As Double
    Dim MinVal$
    Dim MaxVal$
    Dim T As TestShell = Nothing
    Dim TempStr$
    Dim Steps As List(Of AdaptParam)()
    Dim Vars As List(Of AdaptVar)()
    Try
      T = Quasi.TestObj(TestID, Setup)
      If T Is Nothing Then Exit Sub
      TestKey = T.Key

      ' ValidateOption is 1 during the writes and set back to 0 at the end, also after an
      ' exception.
      T.ValidateOption = 1

      If OptParams.AdaptiveParameters Then
        ' Dependent parameters run before adaptive ones, so an adaptive entry on the same
        ' parameter works on the value already written by the dependent one.
        Steps = {DependentParams, AdaptiveParams}
        Vars = {DependencyVars, AdaptiveVars}
      Else
        Steps = {DependentParams}
        Vars = {DependencyVars}
      End If


      For irOffset As Short = 0 To CShort(UBound(Steps))
        For Each ap As AdaptParam In Steps(irOffset)
          If ap.test_key = TestKey And ap.Enable Then
            If (paramName = "" Or paramName = ap.Param_name) Then
              TempStr = ap.Param_name
              'If Feature: ! is detected then Mval must be Zero and Bval Model on Store
              If Left(TempStr, 1) <> ":" Then
                ' Names starting with ":" get M forced to 0, so only B is used.
                M = MeasureAdaptParameter(Vars(irOffset), ap.MVal, True)
              Else
                M = 0
              End If
              B = MeasureAdaptParameter(Vars(irOffset), ap.BVal, True)
              If paramName <> "" Then
                OriginalValue = OriginalValue * M + B
              ElseIf Left(TempStr, 1) = ":" Then
                OriginalValue = B
              Else
                ' Example: M formula "1.1", B "0.5" and a current value of 10 give 11.5; a Maxval
                ' of "11" then limits it to 11.
                OriginalValue = M * TestParameter(T, TempStr) + B
              End If
              MaxVal = ap.Maxval
              If IsNumeric(MaxVal) Then
                ' The limit text itself is assigned, so the clamped value is the Maxval or minval
                ' string.
                If OriginalValue > myCDbl(MaxVal) Then OriginalValue = MaxVal
              End If
              MinVal = ap.minval
              If IsNumeric(MinVal) Then
                If OriginalValue < myCDbl(MinVal) Then OriginalValue = MinVal
              End If
              If paramName <> "" Then Exit For
              If Left(TempStr, 1) = ":" Then
                ' Sends "()" plus the name without its colon, then "@" and the value; this needs
                ' the layer added by MeasureAllAdaptParameters, otherwise Item throws and the
                ' remaining parameters are skipped through the Catch.
                CustomStress.RunExternalCustomStress(CType(ColStressParamLayer.Item(TestKey), clsParamLayer), "", "()" & Right(TempStr, Len(TempStr) - 1) & "@" & CStr(OriginalValue))
              Else
                TestParameter(T, TempStr) = OriginalValue
              End If
            End If
          End If
        Next
      Next
    Catch ex As Exception
      ExceptionHandler("GetAdaptParam ", ex, ErrModID)
    End Try
    If T IsNot Nothing Then T.ValidateOption = 0

  End Sub
  <Obsolete("use AddResultForRecordNET2")>
  Public Sub AddResultforRecordNET(ByRef TestID$, ByRef Setup As Short, ByRef paramName$, ByRef rslt As ResultNet)
    AddResultforRecordNET2(TestID, Setup, paramName, rslt)
  End Sub
  ''' <summary>
  ''' Records "ADAPTED &lt;name&gt;" for each matching enabled adaptive parameter as oldval*M+B,
  ''' i.e. computed from the value snapshotted before adaptation; ":" names record B alone.
  ''' </summary>
  Public Sub AddResultforRecordNET2(ByVal TestID$, ByVal Setup As Short, ByVal paramName$, ByVal rslt As ResultNet)
    Dim TestKey$
    Dim TestObject As TestShell
    Dim i As Short
    Dim M, B As Double

    If OptParams.AdaptiveParameters Then
      Try
        TestObject = Quasi.TestObj(TestID, Setup)
        If TestObject Is Nothing Then Exit Sub
        TestKey = TestObject.Key
        For i = 0 To AdaptiveParams.Count - 1
          If AdaptiveParams(i).test_key = TestKey And AdaptiveParams(i).Enable Then
            If (paramName = "" Or paramName = AdaptiveParams(i).Param_name) Then
              'FEATURE: ! at the first char of adaptive param mean to store only the BVAL
              If Not AdaptiveParams(i).Param_name.StartsWith(":") Then
                M = MeasureAdaptParameter(AdaptiveVars, AdaptiveParams(i).MVal, True)
                B = MeasureAdaptParameter(AdaptiveVars, AdaptiveParams(i).BVal, True)
                If Not rslt Is Nothing Then
                  rslt.AddResult2("ADAPTED " & AdaptiveParams(i).Param_name, AdaptiveParams(i).oldval * M + B, 1, False)
                End If
              Else
                M = 0.0
                B = MeasureAdaptParameter(AdaptiveVars, AdaptiveParams(i).BVal, True)
                If Not rslt Is Nothing Then
                  rslt.AddResult2("ADAPTED " & AdaptiveParams(i).Param_name, B, 1, False)
                End If
              End If
            End If
          End If
        Next
      Catch ex As Exception
        ExceptionHandler("AddresultForrecordNET ", ex, ErrModID)
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Legacy results get the formula as text with letters replaced by their values: oldval 10, M
  ''' "a*2" with a=1.234 and B "0" give "10*(1.23*2)+(0)".
  ''' </summary>
  Public Sub AddResultforRecord(ByRef TestID$, ByRef Setup As Short, ByRef paramName$, ByRef rslt As Result)
    Dim TestKey$
    Dim TestObject As TestShell
    Dim i As Short

    If OptParams.AdaptiveParameters Then
      Try
        TestObject = Quasi.TestObj(TestID, Setup)
        If TestObject Is Nothing Then Exit Sub
        TestKey = TestObject.Key
        For i = 0 To AdaptiveParams.Count - 1
          If AdaptiveParams(i).test_key = TestKey And AdaptiveParams(i).Enable Then
            If (paramName = "" Or paramName = AdaptiveParams(i).Param_name) Then
              'FEATURE: ! at the first char of adaptive param mean to store only the BVAL
              If Left(AdaptiveParams(i).Param_name, 1) <> ":" Then
                ' These calls are made only so that empty letters get measured before the text is
                ' built; their return values are not used.
                MeasureAdaptParameter(AdaptiveVars, AdaptiveParams(i).MVal, True)
                MeasureAdaptParameter(AdaptiveVars, AdaptiveParams(i).BVal, True)
                If Not rslt Is Nothing Then
                  rslt.AddResult("ADAPTED " & AdaptiveParams(i).Param_name, AdaptiveParams(i).oldval & "*(" & ConvertAdaptFormula(AdaptiveVars, AdaptiveParams(i).MVal) & ")+(" & ConvertAdaptFormula(AdaptiveVars, AdaptiveParams(i).BVal) & ")", 1, "")
                End If
              Else
                MeasureAdaptParameter(AdaptiveVars, AdaptiveParams(i).BVal, True)
                If Not rslt Is Nothing Then
                  rslt.AddResult("ADAPTED " & AdaptiveParams(i).Param_name, ConvertAdaptFormula(AdaptiveVars, AdaptiveParams(i).BVal), 1, "")
                End If
              End If
            End If
          End If
        Next
      Catch ex As Exception
        ExceptionHandler("AddResultForRecord ", ex, ErrModID)
      End Try
    End If
  End Sub
  ''' <summary>
  ''' Adds the stress layer for the test, optionally stores original custom-stress and parameter
  ''' values, then measures the formulas; a second call without RestoreOriginalParameters in between
  ''' throws at the duplicate layer key and ends in the Catch.
  ''' </summary>
  Public Sub MeasureAllAdaptParameters(ByVal TestID$, ByVal SetupNumber As Short, Optional DoStoreOldVal As Boolean = False)
    Dim i As Short
    Dim TestKey$
    Dim ts As TestShell
    Try
      ts = Quasi.TestObj(TestID, SetupNumber)
      If ts Is Nothing Then Exit Sub
      TestKey = ts.Key
      ColStressParamLayer.Add(New clsParamLayer, TestKey)
      'Adding custom stress Layer for this Test

      'Store the original param values of the custom stresses
      If DoStoreOldVal Then
        CustomStress.StoreCustomStressParameters(CType(ColStressParamLayer.Item(TestKey), clsParamLayer))
      End If

      Dim Steps As List(Of AdaptParam)()
      Dim Vars As List(Of AdaptVar)()
      ' Without a current head, or with the adaptive option off, only dependent parameters are
      ' measured.
      If OptParams.AdaptiveParameters = False Or Quasi.CurrentHead < 0 Then
        Steps = {DependentParams}
        Vars = {DependencyVars}
      Else
        Steps = {DependentParams, AdaptiveParams}
        Vars = {DependencyVars, AdaptiveVars}
      End If
      For irOffset As Short = 0 To CShort(Steps.Length - 1)
        For i = 0 To CShort(Steps(irOffset).Count - 1)
          If Steps(irOffset)(i).Enable And TestKey = Steps(irOffset)(i).test_key Then
            ' Rerun clears the formula's letters in the current channel slot, so the measurements
            ' below, with CalculateOnly False, run the source tests again.
            If Steps(irOffset)(i).Rerun Then
              If Left(Steps(irOffset)(i).Param_name, 1) <> ":" Then
                CheckVars(Vars(irOffset), Steps(irOffset)(i).MVal, Nothing, True)
              End If
              CheckVars(Vars(irOffset), Steps(irOffset)(i).BVal, Nothing, True)
            End If
            If DoStoreOldVal And Left(Steps(irOffset)(i).Param_name, 1) <> ":" Then
              If Steps(irOffset)(i).Param_name <> "" Then
                ' oldval is the value RestoreOriginalParameters writes back and AddResultforRecord
                ' reports.
                Steps(irOffset)(i).oldval = TestParameter(ts, Steps(irOffset)(i).Param_name)
                MeasureAdaptParameter(Vars(irOffset), Steps(irOffset)(i).MVal, Not Steps(irOffset)(i).Rerun)
                MeasureAdaptParameter(Vars(irOffset), Steps(irOffset)(i).BVal, Not Steps(irOffset)(i).Rerun)
              End If
            Else
              ' For ":" names or when nothing is snapshotted, only the B formula is measured.
              MeasureAdaptParameter(Vars(irOffset), Steps(irOffset)(i).BVal, Not Steps(irOffset)(i).Rerun)
            End If
          End If
        Next
      Next
    Catch ex As Exception
      ExceptionHandler("MeasureAllAdaptParameters ", ex, ErrModID)
    End Try
  End Sub
  ''' <summary>
  ''' Writes each oldval back for enabled parameters whose names do not start with ":", using the
  ''' same adaptive condition as the measurement, then restores the custom stresses and removes the
  ''' layer.
  ''' </summary>
  Public Sub RestoreOriginalParameters(ByVal TestID$, ByVal SetupNumber As Short)
    Dim i As Short
    Dim TestKey$
    Dim TempStr As String
    Dim ts As TestShell
    Try

      ts = Quasi.TestObj(TestID, SetupNumber)
      If ts Is Nothing Then Exit Sub
      TestKey = ts.Key
      TempStr = ":"
      ts.ValidateOption = 2
      If OptParams.AdaptiveParameters And Quasi.CurrentHead >= 0 Then
        For i = 0 To AdaptiveParams.Count - 1
          If AdaptiveParams(i).Enable And TestKey = AdaptiveParams(i).test_key Then
            If AdaptiveParams(i).Param_name <> "" And Left(AdaptiveParams(i).Param_name, 1) <> TempStr Then
              TestParameter(ts, AdaptiveParams(i).Param_name) = AdaptiveParams(i).oldval
            End If
          End If
        Next
      End If
      For i = 0 To DependentParams.Count - 1
        If DependentParams(i).Enable And TestKey = DependentParams(i).test_key Then
          If DependentParams(i).Param_name <> "" And Left(DependentParams(i).Param_name, 1) <> TempStr Then
            TestParameter(ts, DependentParams(i).Param_name) = DependentParams(i).oldval
          End If
        End If
      Next
      ' Reset before the layer lookup, so a missing layer that throws below still leaves
      ' ValidateOption at 0.
      ts.ValidateOption = 0
      CustomStress.RestoreCustomStressParameters(CType(ColStressParamLayer.Item(TestKey), clsParamLayer))
      ColStressParamLayer.Remove(TestKey)
      'remove the custom stress layer for this testID

    Catch ex As Exception
      ExceptionHandler("RestoreOriginalParameters", ex, ErrModID)
    End Try

  End Sub
  Private Function MeasureAdaptParameter(ByVal varlist As List(Of AdaptVar), ByVal formula As String, ByVal CalculateOnly As Boolean) As Double
    Dim CharPtrs As New List(Of Short)
    Dim i As Short
    Dim stop3 As Boolean
    Dim Count3 As Short
    Dim TestKey$
    ' Channel parity picks the value slot (0 or 1) and the parser. Evaluation uses AWK(0) or
    ' AWK(1) for dependency letters and AWK(2) or AWK(3) for adaptive letters.
    Dim AwkIDX As Short = CShort(CurHdw.MRChannel Mod 2)
    Dim ParserIDX As Short = If(varlist Is DependencyVars, AwkIDX, CShort(2 + AwkIDX))

    ' 0.0 is also the result when evaluation fails.
    MeasureAdaptParameter = 0.0
    ' In production mode with CalculateOnly set, the formula is evaluated with whatever values the
    ' parser holds and no test is run.
    If Quasi.ProductionMode And CalculateOnly Then
      Try
        AWK(ParserIDX).SetExpr(formula.ToLower)
        MeasureAdaptParameter = AWK(ParserIDX).Eval
      Catch ex As Exception
        ExceptionHandler("MeasureAdaptParameters ", ex, ErrModID)
        MeasureAdaptParameter = 0.0
      End Try
    Else
      stop3 = False
      Count3 = -1
      Do
        'Get Measurement parameters
        CheckVars(varlist, formula, CharPtrs, False)
        ' Count3 starts at -1 so the first pass never stops here; later, an unchanged count of
        ' empty letters between two passes ends the loop.
        If CharPtrs.Count = Count3 Then stop3 = True
        If CharPtrs.Count > 0 Then
          ' Only the test owning the first empty letter runs per pass: for "a+b" with a from test
          ' X and b from test Y, pass one runs X, pass two runs Y and pass three finds none.
          TestKey = varlist.Item(CharPtrs.Item(0)).test_key
          ' A key already listed means this test's run led back here; every slot of the current
          ' channel is set to 0 so CheckVars no longer sees empty letters and the loop can end.
          If AdaptiveVarTestRan.Contains(TestKey) Then
            AdaptiveVarTestRan.Remove(TestKey)
            gUserMsgBox("Possible Infinite Loop in Adaptive Parameters", MsgBoxStyle.Information, "Quasi 97", 0)
            ' it will jump to a Do Before call: the CheckVars(varlist, formula, CharPtrs, True), then it gets in a infinite loop
            ' because varlist.Items(CharPtrs.Items(0)).Var_Val (AwkIDX) is Nothing but len(. Var_Val (0)) is Not
            For i = 0 To varlist.Count - 1
              varlist(i).Var_Val(AwkIDX) = 0
            Next
          Else
            AdaptiveVarTestRan.Add(TestKey)
            ' OpenTestMenus is invoked on the root form's thread with the test key before the run.
            gModMain.RootForm.Invoke(New clsSubModMain.dOpenTestMenus(AddressOf gModMain.OpenTestMenus), New Object() {New String() {TestKey}})
            Quasi.TestListLegacy(TestKey).RunTest()
            If AdaptiveVarTestRan.Contains(TestKey) Then AdaptiveVarTestRan.Remove(TestKey)
          End If
        End If
        Count3 = CShort(CharPtrs.Count)
      Loop Until CharPtrs.Count = 0 Or stop3

      Try
        ' Evaluation reads the parser's variables, which SetAdaptiveVars and ResetAdaptivevars
        ' set; Var_Val only decides which letters count as missing.
        AWK(ParserIDX).SetExpr(formula.ToLower)
        MeasureAdaptParameter = AWK(ParserIDX).Eval
      Catch ex As Exception
        MeasureAdaptParameter = 0.0
        ExceptionHandler("MeasureAdaptParameters ", ex, ErrModID)
      End Try
    End If

  End Function
  ''' <summary>
  ''' Collects indexes of formula letters whose value in the current channel slot is still empty;
  ''' ClearAll first empties each such slot so the letter counts as missing.
  ''' </summary>
  Private Sub CheckVars(ByRef VarsAr As List(Of AdaptVar), ByVal formulastr As String, ByRef Indexes As List(Of Short), Optional ByRef ClearAll As Boolean = False)
    Dim i As Short
    Dim Varindex As Short
    Dim formchar As Short
    Dim FoLetter As Short
    Dim FoNextLetter As Short
    Dim AwkIDX As Short = CShort(CurHdw.MRChannel Mod 2)

    ' An empty list returns before Indexes is replaced, so the caller's list stays as it was.
    If VarsAr.Count = 0 Then Exit Sub

    ' Case-folded so "a" and "A" name the same letter.
    formulastr = formulastr.ToUpper
    Indexes = New List(Of Short)

    For i = 0 To formulastr.Length - 1
      formchar = CShort(Asc(formulastr(i)))
      FoNextLetter = 0
      FoLetter = 0
      If i - 1 >= 0 Then
        FoLetter = CShort(Asc(formulastr(i - 1)))
      End If
      If i + 1 <= formulastr.Length - 1 Then
        FoNextLetter = CShort(Asc(formulastr(i + 1)))
      End If
      ' 65 to 90 is A to Z; a letter counts only when neither neighbour is a letter, so in
      ' "2*A+SQRT(B)" A and B are found and SQRT is skipped, and a letter used twice is added
      ' twice.
      If formchar >= 65 And formchar <= 90 And (FoLetter < 65 Or FoLetter > 90) And (FoNextLetter < 65 Or FoNextLetter > 90) Then
        Varindex = CShort(VarsAr.FindIndex(Function(x) x.Var_Char = Chr(formchar)))
        If Varindex >= 0 Then
          If ClearAll Then VarsAr(Varindex).Var_Val(AwkIDX) = ""
          ' Var_Val holds "" until measured and a number after, so ToString separates the two.
          If VarsAr(Varindex).Var_Val(AwkIDX).ToString = "" Then
            Indexes.Add(Varindex)
          End If
        End If
      End If
    Next
  End Sub

#End Region

  ''' <summary>
  ''' return true if the test has at least one activated adaptive Parameter
  ''' </summary>
  ''' <param name="TestKey"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function HasAdaptiveParameter(ByVal TestKey As String) As Boolean
    ' Always False while the adaptive option is off.
    If OptParams.AdaptiveParameters = False Then
      Return False
    End If
    Return AdaptiveParams.Find(Function(o) o.test_key = TestKey And o.Enable) IsNot Nothing
  End Function

#Region "Private Procedures"
  ''' <summary>
  ''' Builds display text of a formula: isolated letters found in the list become their
  ''' current-channel value rounded to two decimals, isolated letters not found are dropped and
  ''' other characters are copied uppercased, e.g. "sqrt(a)" with a=2.345 becomes "SQRT(2.35)".
  ''' </summary>
  Private Function ConvertAdaptFormula(ByRef varar As List(Of AdaptVar), ByRef formulastr As String) As String
    Dim VarValue As String = ""
    Dim formchar As Short
    Dim FoLetter As Short
    Dim FoNextLetter As Short
    Dim i As Short
    Dim tempstr As String = formulastr.ToUpper
    Dim ch As Short = CShort(CurHdw.MRChannel Mod 2)

    ' An empty variable list returns "" even for formulas without letters.
    If varar.Count = 0 Then Return ""
    For i = 0 To tempstr.Length - 1
      formchar = CShort(Asc(tempstr(i)))
      FoNextLetter = 0
      FoLetter = 0
      If i - 1 >= 0 Then
        FoLetter = CShort(Asc(tempstr(i - 1)))
      End If
      If i + 1 <= tempstr.Length - 1 Then
        FoNextLetter = CShort(Asc(tempstr(i + 1)))
      End If
      If formchar >= 65 And formchar <= 90 And (FoLetter < 65 Or FoLetter > 90) And (FoNextLetter < 65 Or FoNextLetter > 90) Then
        Dim fnd As AdaptVar
        fnd = varar.Find(Function(x) x.Var_Char = Chr(formchar))
        If Not fnd Is Nothing Then
          VarValue &= CType(Math.Round(myCDbl(CStr(fnd.Var_Val(ch))), 2), String)
        End If
      Else
        VarValue &= Chr(formchar)
      End If
    Next
    Return VarValue
  End Function
  ''' <summary>
  ''' Clears all four parsers, empties both slots of every letter and redefines each letter as 0.0
  ''' in its list's parser pair, so every letter counts as missing until set again.
  ''' </summary>
  Public Sub ResetAdaptivevars()
    Dim Steps As List(Of AdaptVar)()
    Dim Vars As List(Of AdaptVar)
    Try

      For Each parser In AWK
        parser.ClearVar()
      Next


      Steps = {DependencyVars, AdaptiveVars}
      For irOffset As Short = 0 To CShort(Steps.Length - 1)
        Vars = Steps(irOffset)
        For Each ap As AdaptVar In Vars
          ap.Var_Val(0) = ""
          ap.Var_Val(1) = ""
          ' irOffset 0 maps to parsers 0 and 1, irOffset 1 to parsers 2 and 3.
          AWK(2 * irOffset).DefineVar(ap.Var_Char.ToLower, New ParserVariable(0.0))
          AWK(2 * irOffset + 1).DefineVar(ap.Var_Char.ToLower, New ParserVariable(0.0))
        Next
      Next
    Catch ex As Exception
      ExceptionHandler("ResetAdaptiveVars ", ex, ErrModID)
    End Try

  End Sub

  ''' <summary>
  ''' For letters owned by this test, reads the named statistic of the first result object, stores
  ''' it in the current channel slot and in the matching parser variable; an empty statistic leaves
  ''' the old value.
  ''' </summary>
  Public Sub SetAdaptiveVars(ByRef tShell As TestShell)
    Dim hd As Short
    Dim tempstr As String = ""
    Dim Steps As List(Of AdaptVar)()
    If OptParams.AdaptiveParameters Then
      ' With the adaptive option off only dependency letters are filled, so AWK(2) and AWK(3) keep
      ' their previous values.
      Steps = {DependencyVars, AdaptiveVars}
    Else
      Steps = {DependencyVars}
    End If
    Try
      hd = CShort(CurHdw.MRChannel Mod 2)
      For irOffset As Short = 0 To CShort(Steps.Length - 1)
        For Each AV In Steps(irOffset)
          If AV.test_key = tShell.Key Then
            ' A test without results leaves its letters untouched.
            If tShell.TestPtr.colResults.count > 0 Then
              If tShell.NETOBJ Then
                Dim rslt As ResultNet = CType(tShell.TestPtr.colResults(0), ResultNet)
                Try
                  ' stat_Num is one-based, while the statistic index passed here is zero-based.
                  tempstr = rslt.GetResultStatistic(AV.rslt_name, CType(AV.stat_Num - 1, Byte))
                Catch ex As Exception
                  tempstr = ""
                  ExceptionHandler("SetAdaptiveVars." & AV.Var_Char & " can not be extracted", ex, ErrModID)
                End Try
              Else
                tempstr = CType(tShell.TestPtr.colResults(1), Result).GetResultStatistic(AV.rslt_name, CShort(AV.stat_Num - 1))
              End If
              If tempstr <> "" Then
                AV.Var_Val(hd) = myCDbl(tempstr)
                ' The parser variable has to exist already, which ResetAdaptivevars or
                ' RegisterDependencyVar ensure; the index pairs the list (0 or 2) with the channel
                ' parity.
                AWK(2 * irOffset + hd).GetVar()(AV.Var_Char.ToLower).Value = myCDbl(tempstr)
              End If
            End If
          End If

        Next
      Next
    Catch ex As Exception
      ExceptionHandler("SetAdaptiveVars ", ex, ErrModID)
    End Try
  End Sub

  ''' <summary>
  ''' An empty string closes and drops the connection; a path builds a connection string for the OLE
  ''' DB provider and reloads all parameters at once.
  ''' </summary>
  Public Sub SetDBase(ByVal DbStr As String)
    Dim builder As New OleDb.OleDbConnectionStringBuilder With {.Provider = "Microsoft.ACE.OLEDB.12.0"}
    Try
      If DbStr = "" Then
        If dbPtr IsNot Nothing AndAlso dbPtr.State <> ConnectionState.Closed Then
          dbPtr.Close()
        End If
        dbPtr = Nothing
      Else
        dbPtr = New OleDb.OleDbConnection
        builder.DataSource = DbStr
        dbPtr.ConnectionString = builder.ConnectionString
        If dbPtr IsNot Nothing Then
          RestoreParameters()
        End If
      End If
    Catch ex As Exception
      ExceptionHandler(ex.Source & " ", ex, ErrModID)
    End Try
  End Sub
#Region "normalization table"
#Disable Warning BC41002 ' The type 'NormParam' should be marked 'ComVisible' because it is returned by a member of 'clsNormalization', which is visible to COM; its accessors and other public members must also be visible to COM.
    ''' <summary>
    ''' One normalization row: result value * MVal + BVal for a test, result and channel; a new row
    ''' is the identity 1 and 0 and starts disabled.
    ''' </summary>
    Public Class NormParam
#Enable Warning BC41002 ' The type 'NormParam' should be marked 'ComVisible' because it is returned by a member of 'clsNormalization', which is visible to COM; its accessors and other public members must also be visible to COM.
    Implements ICloneable

      Public Sub New()
        test_key = ""
        Result = ""
        Channel = 0
        MVal = 1.0
        BVal = 0.0
        Enable = False
        QSTSN = ""
      End Sub

      Public Property test_key As String
      Public Property Result As String
      Public Property Channel As Byte
      Public Property MVal As Single
      Public Property BVal As Single
      Public Property Enable As Boolean
      Public Property QSTSN As String

#Disable Warning BC41002 ' The type 'NormParam' should be marked 'ComVisible' because it is returned by a member of 'clsNormalization', which is visible to COM; its accessors and other public members must also be visible to COM.
    Public Function Clone() As Object Implements ICloneable.Clone
#Enable Warning BC41002 ' The type 'NormParam' should be marked 'ComVisible' because it is returned by a member of 'clsNormalization', which is visible to COM; its accessors and other public members must also be visible to COM.
      ' MemberwiseClone copies all properties; CopyTest then changes only test_key.
      Return Me.MemberwiseClone
    End Function
  End Class

#Disable Warning BC41002 ' The type 'AdaptVar' should be marked 'ComVisible' because it is returned by a member of 'clsNormalization', which is visible to COM; its accessors and other public members must also be visible to COM.
  ''' <summary>
  ''' One formula letter bound to a result statistic of a test; Var_Val has two slots indexed by MR
  ''' channel parity, where "" means not measured yet.
  ''' </summary>
  Public Class AdaptVar
#Enable Warning BC41002 ' The type 'AdaptVar' should be marked 'ComVisible' because it is returned by a member of 'clsNormalization', which is visible to COM; its accessors and other public members must also be visible to COM.
    Implements ICloneable

    Public Sub New()
      test_key = ""
      rslt_name = ""
      stat_Num = 1
      Var_Char = "A"
      ' Two slots, one per channel parity; "" marks each as unmeasured.
      Var_Val = {"", ""}
    End Sub

    Public Property test_key As String
    Public Property rslt_name As String
    Public Property stat_Num As Byte
    Public Property Var_Char As String
    Public Var_Val() As Object

#Disable Warning BC41002 ' The type 'AdaptVar' should be marked 'ComVisible' because it is returned by a member of 'clsNormalization', which is visible to COM; its accessors and other public members must also be visible to COM.
    Public Function Clone() As Object Implements ICloneable.Clone
#Enable Warning BC41002 ' The type 'AdaptVar' should be marked 'ComVisible' because it is returned by a member of 'clsNormalization', which is visible to COM; its accessors and other public members must also be visible to COM.
      ' MemberwiseClone leaves the copy sharing the same Var_Val array with the original.
      Return Me.MemberwiseClone
    End Function
  End Class

#Disable Warning BC41002 ' The type 'AdaptParam' should be marked 'ComVisible' because it is returned by a member of 'clsNormalization', which is visible to COM; its accessors and other public members must also be visible to COM.
  ''' <summary>
  ''' One adjusted test parameter: MVal and BVal are formula strings, minval and Maxval are limits
  ''' that apply only when numeric, and oldval holds the value from before adaptation.
  ''' </summary>
  Public Class AdaptParam
#Enable Warning BC41002 ' The type 'AdaptParam' should be marked 'ComVisible' because it is returned by a member of 'clsNormalization', which is visible to COM; its accessors and other public members must also be visible to COM.
    Implements ICloneable
    Public Sub New()
      test_key = ""
      Param_name = ""
      ' Defaults "1" and "0" leave a parameter unchanged until real formulas are set.
      MVal = "1"
      BVal = "0"
      Enable = False
      Rerun = False
      minval = ""
      Maxval = ""
      oldval = Nothing
    End Sub

    Public Property test_key As String
    Public Property Param_name As String
    Public Property MVal As String
    Public Property BVal As String
    Public Property Enable As Boolean
    Public Property Rerun As Boolean
    Public Property minval As String
    Public Property Maxval As String

    ''' <summary>
    ''' Nothing until MeasureAllAdaptParameters snapshots the parameter's current value.
    ''' </summary>
    Public Property oldval As Object

#Disable Warning BC41002 ' The type 'AdaptParam' should be marked 'ComVisible' because it is returned by a member of 'clsNormalization', which is visible to COM; its accessors and other public members must also be visible to COM.
    Public Function Clone() As Object Implements ICloneable.Clone
#Enable Warning BC41002 ' The type 'AdaptParam' should be marked 'ComVisible' because it is returned by a member of 'clsNormalization', which is visible to COM; its accessors and other public members must also be visible to COM.
      Return Me.MemberwiseClone
    End Function
  End Class

#End Region

#End Region

End Class
