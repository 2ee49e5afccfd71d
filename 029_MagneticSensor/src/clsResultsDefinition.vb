Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports Quasi97.UTILS
Imports Quasi97

''' --------------------------
''' class clsResultsDefinition
''' --------------------------
''' Implements Storage of user selected results to be calculated in 
''' Base module per each cycle of test execution
''' The calculated results are stored in Results (type Quasi97.ResultNet)
''' Usage: the clsResultsDefinition instance is created typically by a component
''' that implements a specific stage of test (typically a UserDef). In this way
''' each UserDef instance can expose to external classes the results which it knows how
''' to define and calculate. The instance of clsResultsDefinition expose to the outside the registered results
''' via the collection UserResults (userdef defined results)
''' and NativeResults (user defined results). These collections are presented in some form
''' of user interface (ex Grid) to user, who can select to enable deselect the single result.
''' A level of validation of user input is offered in this class, but the final decision about accepting or not
''' results which have been registered needs come from the user defined that has
''' registered them. This implies that validation is user defined with a Base centered user interface offered by class.
''' The method for creating results in class ResultNet, AddResult, which create cells in a table of results
''' The dimension of the table itself are defined in the instance of class ResultNet.
Public Class clsResultsDefinition

    ''' Database pointer
    Private Dbptr As OleDb.OleDbConnection
    ''' <summary>
    ''' The SQL statements below spell this table name out rather than using this constant, so
    ''' renaming the table means changing every query as well.
    ''' </summary>
    Private Const MainTable As String = "ResultsDefinition_MagSNSR" ' Database table setups
    Private Const ErrModID As String = "clsResultsDefinition: "

    ''' Owner is the user defined which creates the instance of this class. Those variables are used to store
    ''' extenally (use is user defined) the Owner identifiers
    Public OwnerTestID As String
    ''' <summary>
    ''' Zero means the setup has not been set. RestoreParameters needs 1 or more, and
    ''' DeleteTestFromDB treats 0 as "every setup of the test".
    ''' </summary>
    Public OwnerSetupNumber As Short

    ' Holding structure for native results management
    Public Class NatResultItem
        Public Property Name As String = "" ' name of a result
        Public Property Enable As Boolean = True ' if true, the result is registered by a user def, false, it is not, but could be registered in future
        Public Property Descr As String = "" ' the result description, to be shown in a user interface. Can be set same as name
        Public Property Opt As Boolean = False ' true: the result can be set disabled in future. When false, it is always offered for calculation by user def 
    End Class

    ' Holding structure for user results management
    Public Class UsrResultItem
        Public Property Prefix As String = "" ' result prefix, is added before the Result name
        Public Property Enable As Boolean = True
        Public Property ResultType As String = ""  ' determines the name of the result. The actual name is created by Type name and user defined (per instance) parameters
        Public Property ResultParameters As String = ""  ' additional parameters which relate to the type, and which make type names specific to instance. Is separated by ; (semicolon)
    End Class
    ' results type structure, which is to be defined by user defined in user def for samples, for each unit
    ' The result type allows multiple occurrence of the same function/test under different name,
    ' Applications: Sweep of magnetic fild value for determining single car position, or applying different input signals to amplifyer
    Public Class RsltType
        Public Property TypeName As String = ""  ' typename (alias name used for the calculation or measurement results
        Public Property Descr As String = "" ' type description
        ''' <summary>
        ''' An empty list makes RegisterResults use the type name alone and ignore the prefix.
        ''' </summary>
        Public RsList As New List(Of String) ' list of result names descriptive for each instance in a type
    End Class

    ' List of native result items (results which are managed by this class instance, but which are TD independent and could be implemented in future
    Dim NRDict As New Dictionary(Of String, NatResultItem)

    ' List of native results, soon to depricate, but still used to keep it running
    Public NativeResults As New List(Of NatResultItem)

    ' dictionary of result types
    Public ResultTypes As New Dictionary(Of String, RsltType)
    ' list of results per instance FST per setup
    Public UserResults As New List(Of UsrResultItem)

    ' checks the correctness of parameter for a given result type
    Public Event ValidateParameter(ByRef rsltType As String, ByRef ParamValue As String, ByRef rtnValidFlag As Boolean)
    ''' <summary>
    ''' The name is passed ByRef so a handler can rewrite it, and the caller uses the rewritten
    ''' name. The type is "" for native results.
    ''' </summary>
    Public Event CheckUnits(ByRef unitlessName As String, ByVal rsltType As String)


    ''' --------------------------------
    ''' Function RegisterNativeResult
    ''' --------------------------------
    ''' General purpose: Register a native result in ResultsDefinition
    ''' Native result: defined here, and calculated in Base => keep this name
    ''' accepted also in General purpose part of tests
    ''' Parameters: ResultName : the result name (deprecated can be removed in future),
    ''' PAram: resultTypeDescription: a specific description which can be used when generating result table
    ''' Param: rsltOptional true: this flag is tru when it is possible to deselect the result
    ''' in that case, a New result will be added in general purpose, since general purpose will offer
    ''' the possibility of adding a result (usually Base will give an empty value).
    ''' Returns: True if result is added correctly
    Public Function RegisterNativeResult(ByRef RsltName As String, _
        Optional ByRef rsltTypeDesc As String = "", _
        Optional ByRef rsltOptional As Boolean = True) As Boolean

        ''' fill in the result structure
        Dim RI As New NatResultItem With {.Name = RsltName, .Enable = True, .Descr = rsltTypeDesc, .Opt = rsltOptional}

        ''' add the result in results collection
        NativeResults.Add(RI)


        Return True
    End Function
    ''' <summary>
    ''' Must run after the last RegisterNativeResult and before AddNativeResult or
    ''' NativeResultsEnabled, because those look names up only here. Add throws on a duplicate
    ''' result name.
    ''' </summary>
    Public Sub RebuildNRDict()
        NRDict.Clear()
        For Each RI As NatResultItem In NativeResults
            NRDict.Add(RI.Name, RI)
        Next
    End Sub
    ''' ------------------------------
    ''' Function RegisterResultType  
    ''' ------------------------------
    ''' General purpose: allows to register a result type by a user def
    ''' A result type consists of a name and a list of results which are derived from the TypeName,
    ''' For example a Type name could be VRADC which means that the user def implements results for VRADC.
    ''' VRADC may have different parameters, like setting on the signal generator or low limits for testing
    ''' Lets assume that all VRADC measurements are for same signal gen settings, but different low limits:
    ''' In this case the typename is VRADC, and the result list contains LL1, LL2, LL3,etc; this module
    ''' generates raw results which are added by CalcUserDefs or other module and then the DispRawResults gives
    ''' the complete raw result (ex VRADC LL1);
    ''' The termination of Result type definition is done by empty list
    ''' If a result type has a single result, and no alias, it should have same name as the result name
    ''' Returns: true if type is registered
    Public Function RegisterResultType(ByRef rsltType As String, ByRef rsltTypeDesc As String, ParamArray ResultTypeItems() As String) As Boolean

        ''' fill in the result structure
        Dim RT As New RsltType With {.TypeName = rsltType, .Descr = rsltTypeDesc}
        ' With no items the upper bound is -1 and the loop is skipped, so the list stays
        ' empty.
        For idx = 0 To ResultTypeItems.GetUpperBound(0)
            RT.RsList.Add(ResultTypeItems(idx))
        Next

        ''' add the result type in the dictionary
        ResultTypes.Add(rsltType, RT)

        Return True
    End Function

    ''' ----------------------------
    ''' Sub RegisterResults
    ''' ----------------------------
    ''' General purpose: Creates the result table and orders the results in a predefined order
    ''' The results are orderded as follows:
    ''' First the native results which have been selected
    ''' Second the user results which have been selected or registered by user defined
    ''' User input: a reference to a list of Quasi97.ResultName which will contain all registered results
    Public Sub RegisterResults(ByRef colResultNames As List(Of ResultName))
        Dim rsltName As String
        Dim CurrResult As ResultName

        Try

            ' This clears the caller's list. If an exception occurs later, the entries added
            ' before it remain.
            colResultNames.Clear()

            ' Decided that native results come first, and before the FST based user generated results
            For Each NatRes As NatResultItem In NativeResults
                ' Disabled native results get no column, whether or not they are optional.
                If NatRes.Enable Then
                    rsltName = NatRes.Name
                    RaiseEvent CheckUnits(rsltName, "")
                    CurrResult = New Quasi97.ResultName(rsltName)
                    colResultNames.Add(CurrResult)
                End If
            Next


            ' Then, by scanning all Fst based results, add cells with their names (collection of results can be empty)
            For idx = 0 To UserResults.Count - 1
                ' An unknown type is reported and skipped, and the remaining user results are
                ' still processed.
                If Not ResultTypes.ContainsKey(UserResults(idx).ResultType) Then
                    Dim ex As New Exception("Wrong result type '" & UserResults(idx).ResultType & "' defined in user result with prefix '" & UserResults(idx).Prefix & "'.  No user result will be generated.")
                    ExceptionHandler("RegisterResults", ex, "MagneticSensor")
                    Continue For
                End If
                Dim RsList As List(Of String) = ResultTypes.Item(UserResults(idx).ResultType).RsList
                ' For example, prefix "P1" with list {"LL1","LL2"} gives "P1 LL1" and "P1
                ' LL2". An empty list gives just the type name, such as "VRADC".
                If RsList.Count > 0 Then
                    For RIdx = 0 To RsList.Count - 1
                        rsltName = RsList(RIdx)
                        RaiseEvent CheckUnits(rsltName, UserResults(idx).ResultType)
                        colResultNames.Add(New Quasi97.ResultName(If(UserResults(idx).Prefix <> "", UserResults(idx).Prefix & " ", "") & rsltName))
                    Next
                Else
                    rsltName = UserResults(idx).ResultType
                    RaiseEvent CheckUnits(rsltName, UserResults(idx).ResultType)
                    colResultNames.Add(New Quasi97.ResultName(rsltName))
                End If

            Next

        Catch ex As Exception
            ExceptionHandler("RegisterResults", ex, ErrModID)
        End Try
    End Sub
    ''' ----------------------------------
    ''' Function AddNativeResult
    ''' ----------------------------------
    ''' General purpose: adds a native result to the results collection in the instance at a specific Cycle
    ''' if the result is not enabled and optional (Opt), no result is added.
    ''' If the result is not enabled and not optional, a result with a blank name is added
    ''' returns the result index if result has been added, -1 otherwise
    Public Function AddNativeResult(ByRef rslt As Quasi97.ResultNet, ByVal RsltName As String, ByVal rsltValue As String, ByVal Cycle As Short) As Integer

        ' Stays -1 when the result is disabled and optional, so no cell is written.
        Dim rsltIdx As Integer = -1

        '''' check if result is registered
        If Not NRDict.ContainsKey(RsltName) Then
            Return -1
        End If

        Dim NRI As NatResultItem = NRDict(RsltName)

        If Not NRI.Enable Then ' if we have a registered result which is disabled
            If Not NRI.Opt Then ' this result is not optional, therefore add a blank result
                ' The blank name marks the row so TrimResults can remove it afterwards.
                rsltIdx = rslt.AddResult2("", rsltValue, Cycle, False)
            End If
        Else
            ' result name does not have units, these have been checked for user results: we still keep it as some test may add a unit
            ' to a native result name
            Dim usrPrefix As String = RsltName
            RaiseEvent CheckUnits(usrPrefix, "")
            rsltIdx = rslt.AddResult2(usrPrefix, rsltValue, Cycle, False)

        End If


        Return rsltIdx
    End Function
    Public Function AddUserResult(ByRef rslt As Quasi97.ResultNet, ByVal Func As String, ByVal usrPrefix As String, ByVal rsItem As String, ByVal rsltValue As String, ByVal Cycle As Short, Optional numRes As Boolean = True) As Integer

        Dim rsltIdx As Integer = -1

        ' Add a results with no units: the function AddUserResult is also called by Method clsMass.Evaluate
        ' which expects to not have a unit, for other cases it throws an error during debugging (not at runtime thought)
        Dim unitlessRes As String = rsItem
        ' Func is the result type, so the handler strips units using the same type passed in
        ' RegisterResults.
        RaiseEvent CheckUnits(unitlessRes, Func)

        ' Without a prefix the name carries no leading space. "P1" with "LL1" gives "P1 LL1",
        ' matching the names built in RegisterResults.
        If usrPrefix <> "" Then
            usrPrefix = usrPrefix & " "
        End If

        'The following line adds data in the Results.
        rsltIdx = rslt.AddResult2(usrPrefix & unitlessRes, rsltValue, Cycle, numRes)

        Return rsltIdx
    End Function

    ''' <summary>
    ''' Removes every row whose first column converts to an empty string, including DBNull, such
    ''' as rows added with a blank name.
    ''' </summary>
    Public Sub TrimResults(ByRef rslt As Quasi97.ResultNet)
        Dim resIdx As Integer = 0
        Dim ResTbl As DataTable = rslt.Results
        Do While resIdx <= ResTbl.Rows.Count - 1
            If ResTbl.Rows(resIdx).Item(0).ToString = "" Then
                ' The index does not advance after a removal because the following rows shift
                ' down into this position.
                ResTbl.Rows.RemoveAt(resIdx)
            Else
                resIdx += 1
            End If
        Loop
        ResTbl = Nothing
    End Sub

    Public Sub RestoreParameters()
        ' Both an empty test ID and a setup below 1 stop the restore before the database is
        ' touched.
        If OwnerTestID = "" Or OwnerSetupNumber < 1 Then
            MyMesgBox("setup number is not set yet", MessageBoxButtons.OK, AssyTitle, MessageBoxIcon.Warning)
            Return
        End If

        ' With no database set, the current selections are kept without any message.
        If Dbptr Is Nothing Then Return

        Try
            Dim DRD As OleDb.OleDbDataReader
            Dbptr.Open()
            ' OLE DB parameters are positional. Their names are ignored and their order must
            ' match the ? placeholders.
            Dim cmd As New OleDb.OleDbCommand("SELECT * FROM ResultsDefinition_MagSNSR WHERE TestID= ? AND Setup=? AND UserResultFlag=True ORDER BY SortIDX", Dbptr)
            cmd.Parameters.AddWithValue("@TestID", OwnerTestID)
            cmd.Parameters.AddWithValue("@Setup", CInt(OwnerSetupNumber))
            DRD = cmd.ExecuteReader

            ' Cleared only after the reader has opened, so a failed query leaves the previous
            ' list in place.
            UserResults.Clear()

            Dim RI As UsrResultItem
            ' restore all UsrResults: restore the list of results, but not the results enabling state
            ' first: do a search on the result name and look if result is in the item list
            While DRD.Read
                RI = New UsrResultItem With {.Prefix = CStr(DRD("ResultName")), .Enable = CBool(DRD("Enable")), _
                .ResultType = CStr(DRD("ResultType")), .ResultParameters = CStr(DRD("ResultParameter"))}
                UserResults.Add(RI)
            End While
            DRD.Close()

            ' The same parameters are reused because the placeholders appear in the same
            ' order.
            cmd.CommandText = "SELECT * FROM ResultsDefinition_MagSNSR WHERE TestID= ? AND Setup=? AND UserResultFlag=False ORDER BY SortIDX"
            DRD = cmd.ExecuteReader

            ' now get only the enabling state of Native results
            While DRD.Read
                Dim NR As String = CStr(DRD("ResultName")) ' NR is captured, so a new value will trigger automatically the creation of a new object
                Dim NRI As NatResultItem = NativeResults.Find(Function(o) o.Name = NR)

                ' Enable the result if it is so with the result from database
                If Not NRI Is Nothing Then NRI.Enable = DRD("Enable")
            End While

        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            ' State is a ConnectionState value where Closed is 0, so any other state closes
            ' the connection. Closing it also ends any reader left open.
            If Dbptr.State Then
                Dbptr.Close()
            End If
        End Try
    End Sub


    ''' -----------------------
    ''' Sub StoreParameters
    ''' -----------------------
    ''' General purpose: stores the parameters enabled in database, which is at AffParam level indexed by TestID and setup

    Public Sub StoreParameters()
        ' With no database, the warning is shown even though the setup number may be set.
        If Dbptr Is Nothing OrElse (OwnerSetupNumber = 0) Then
            MyMesgBox("setup number is not set yet", MessageBoxButtons.OK, AssyTitle, MessageBoxIcon.Warning)
            Return
        End If


        Try

            Dbptr.Open()

            ' All rows of this test and setup are deleted first, so the inserts below fully
            ' replace its stored selection.
            Dim CmdPtr As New OleDb.OleDbCommand("DELETE * FROM ResultsDefinition_MagSNSR WHERE TestID=? AND Setup=?", Dbptr)
            CmdPtr.Parameters.AddWithValue("@TestID", If(OwnerTestID, ""))
            CmdPtr.Parameters.AddWithValue("@Setup", CInt(OwnerSetupNumber))
            CmdPtr.ExecuteNonQuery()

            ' now that table is see clean, store the user data in it
            ' register Native Results
            For idx = 0 To NativeResults.Count - 1
                Dim Rsl = NativeResults(idx)
                ' Only disabled natives are written. A native result registered later has no
                ' row and therefore stays enabled after restore.
                If Not Rsl.Enable Then
                    ' we store only 'disabled' results: as in this way the newly added results have the default value 'enable' = true
                    CmdPtr.CommandText = "INSERT INTO ResultsDefinition_MagSNSR (TestID,Setup,UserResultFlag,SortIDX,ResultName,Enable,ResultType,ResultParameter) VALUES (?, ?, False, ?, ?, ?, ?, '')"
                    ' Clear is required because the command still holds the parameters from
                    ' the previous statement.
                    CmdPtr.Parameters.Clear()
                    CmdPtr.Parameters.AddWithValue("@TestID", If(OwnerTestID, ""))
                    CmdPtr.Parameters.AddWithValue("@Setup", CInt(OwnerSetupNumber))
                    ' SortIDX is the position in NativeResults. Restore matches natives by
                    ' name, so this only orders the rows.
                    CmdPtr.Parameters.AddWithValue("@SortIDX", idx)
                    CmdPtr.Parameters.AddWithValue("@ResultName", If(Rsl.Name, ""))
                    CmdPtr.Parameters.AddWithValue("@Enable", Rsl.Enable)
                    ' Natives store their name in both ResultName and ResultType, and
                    ' ResultParameter is written as ''.
                    CmdPtr.Parameters.AddWithValue("@ResultType", If(Rsl.Name, ""))
                    CmdPtr.ExecuteNonQuery()
                End If
            Next

            ' register User Results
            For idx As Integer = 0 To UserResults.Count - 1
                Dim Rsl = UserResults(idx)
                CmdPtr.CommandText = "INSERT INTO ResultsDefinition_MagSNSR (TestID,Setup,UserResultFlag,SortIDX,ResultName,Enable,ResultType,ResultParameter) VALUES (?, ?, True, ?, ?, ?, ?, ?)"
                CmdPtr.Parameters.Clear()
                CmdPtr.Parameters.AddWithValue("@TestID", If(OwnerTestID, ""))
                CmdPtr.Parameters.AddWithValue("@Setup", CInt(OwnerSetupNumber))
                ' Restore reads with ORDER BY SortIDX, so this keeps UserResults in the same
                ' order.
                CmdPtr.Parameters.AddWithValue("@SortIDX", idx)
                CmdPtr.Parameters.AddWithValue("@ResultName", If(Rsl.Prefix, ""))
                CmdPtr.Parameters.AddWithValue("@Enable", Rsl.Enable)
                CmdPtr.Parameters.AddWithValue("@ResultType", If(Rsl.ResultType, ""))
                CmdPtr.Parameters.AddWithValue("@ResultParameter", If(Rsl.ResultParameters, ""))
                CmdPtr.ExecuteNonQuery()
            Next

        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        Finally
            If Dbptr.State Then
                Dbptr.Close()
            End If
        End Try
    End Sub

    ''' -----------------------
    ''' Function ValidateParameter
    ''' -----------------------
    ''' General purpose: check if a parameter for a given result type is validated
    ''' This is managed via event, the Base is implementing it
    ''' Parameters: result type value and entered parameter string: if modified in base due to its correctness,
    ''' that modified value is returned to grid
    ''' returns true if parameters are accepted, false otherwise
    Public Function ValidateResultParameter(ByRef rsltType As String, ByRef ParamValue As String) As Boolean
        ' Stays True when no handler is attached. A handler rejects a parameter by setting the
        ' flag to False.
        Dim rtnFlag As Boolean = True ' if not implemented by Base, variable is not modified
        RaiseEvent ValidateParameter(rsltType, ParamValue, rtnFlag)

        Return rtnFlag ' Not implemented ==> validated
    End Function

    ''' -----------------------
    ''' Function ValidateAllParameters
    ''' ------------------------
    ''' General purpose: validates in batch mode all entered values calling individual controls in 
    ''' Base. One event is raised for each parameter
    ''' returns: true if all entered parameters are validated, false otherwise
    Public Function ValidateAllResultParameters() As Boolean
        Dim AllValidFlag As Boolean = True
        Dim Params As String
        For Each rslt As UsrResultItem In UserResults
            Params = rslt.ResultParameters
            ' And, not AndAlso, so every item is still validated after a failure and each
            ' possibly corrected parameter is written back.
            AllValidFlag = AllValidFlag And ValidateResultParameter(rslt.ResultType, Params)
            rslt.ResultParameters = Params
        Next

        Return AllValidFlag
    End Function

    Public Sub SetDBase(ByVal NewDBase As String)
        Try
            Dim DBCons As New OleDb.OleDbConnectionStringBuilder
            Dim DBCmd As New OleDb.OleDbCommand

            ' An empty path clears the connection. RestoreParameters and DeleteTestFromDB then
            ' return silently, and StoreParameters shows a warning.
            If NewDBase = "" Then
                Dbptr = Nothing
            Else
                Dbptr = New OleDb.OleDbConnection
                DBCons.Provider = "Microsoft.ACE.OLEDB.12.0"
                DBCons.DataSource = NewDBase
                ' The connection is not opened here. Each database method opens it and closes
                ' it in its Finally block.
                Dbptr.ConnectionString = DBCons.ConnectionString
            End If

        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModID)
        End Try
    End Sub
    ' Erases the entries of the owner test from the database table: when the setup number is 0,
    ' all setups of the test are erased
    Public Sub DeleteTestFromDB()
        If Dbptr Is Nothing Then Return

        Try
            Dbptr.Open()
            Dim CmdPtr As New OleDb.OleDbCommand("", Dbptr)

            ' Any nonzero value, including a negative one, deletes only the rows for that
            ' setup.
            If Not OwnerSetupNumber = 0 Then
                CmdPtr.CommandText = "DELETE * FROM ResultsDefinition_MagSNSR where TestID=? AND Setup=?"
                CmdPtr.Parameters.AddWithValue("@TestID", If(OwnerTestID, ""))
                CmdPtr.Parameters.AddWithValue("@Setup", CInt(OwnerSetupNumber))
            Else
                CmdPtr.CommandText = "DELETE * FROM ResultsDefinition_MagSNSR where TestID=?"
                CmdPtr.Parameters.AddWithValue("@TestID", If(OwnerTestID, ""))
            End If
            CmdPtr.ExecuteNonQuery()

        Catch ex As Exception
            ExceptionHandler("DeleteTestFromDB", ex, ErrModID)
        Finally
            If Dbptr.State Then
                Dbptr.Close()
            End If
        End Try
    End Sub


    ''' ------------------------
    ''' Function DefaultSelected
    ''' ------------------------
    ''' Purpose: returns true is only default values are selected, false otherwise
    Public Function DefaultSelected() As Boolean
        ' Default means every native result is enabled and no user result is enabled. Empty
        ' lists give True.
        For Each NatRes In NativeResults
            If Not NatRes.Enable Then
                Return False
            End If
        Next

        For Each UsRes In UserResults
            If UsRes.Enable Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' --------------------------
    ''' Function NativeResultsEnabled
    ''' --------------------------
    ''' Purpose: support Function for evaluating if one of the native results is enabled, ergo should be
    ''' calculated or evaluated
    ''' Parameters: a list of native results to scan
    ''' Returns: true if one of the result is enabled, false otherwise
    Public Function NativeResultsEnabled(ParamArray ResultList() As String) As Boolean
        For Each r In ResultList
            ' Item throws KeyNotFoundException for a name missing from NRDict. An empty list
            ' returns False.
            If NRDict.Item(r).Enable Then Return True
        Next
        Return False
    End Function
End Class
