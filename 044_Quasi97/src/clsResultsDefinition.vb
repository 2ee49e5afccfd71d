' Keeps the list of result columns for one test setup and saves it in the ResultsDefinition table
' through the ACE OLE DB provider. Native results come from the owning code, and user results are
' built from registered result types. SetDBase must supply a path before the database methods do
' anything, and OwnerTestID with OwnerSetupNumber select the rows. Native results must be
' registered first, because RestoreParameters only overlays stored enable flags onto names already
' in the list. FillColResultNames then turns the enabled set into column names, and
' AddNativeResult writes values during a run, hiding disabled required results under "__" names
' that TrimResults strips.
Option Explicit On
Imports System.Reflection

Public Class clsResultsDefinition

    ''' <summary>
    ''' Prefix passed to ExceptionHandler so logged errors name this class.
    ''' </summary>
    Private Const ErrModID As String = "clsResultsDefinition: "

    ''' <summary>
    ''' Stays Nothing until SetDBase gets a non-empty path, and each database method then returns
    ''' early. Every method that opens it closes it again in its Finally block.
    ''' </summary>
    Private DBPtr As OleDb.OleDbConnection
    Const MainTable As String = "ResultsDefinition"


    Private _TestForm As ucResultDefinition
    ''' <summary>
    ''' OwnerTestID and OwnerSetupNumber form the key of every row read, written or deleted in
    ''' ResultsDefinition.
    ''' </summary>
    Public OwnerTestID As String
    Public OwnerSetupNumber As Short

    ''' <summary>
    ''' A result the test produces itself. Only rsEnable is ever changed after construction, by
    ''' RestoreParameters or by callers.
    ''' </summary>
    Public Class NativeResult

        Public Property rsName As String
        Public Property rsEnable As Boolean

        Private _TypeDesc As String
        Public ReadOnly Property rsTypeDesc() As String
            Get
                Return _TypeDesc
            End Get
        End Property

        Private _rsOptional As Boolean
        Public ReadOnly Property rsOptional() As Boolean
            Get
                Return _rsOptional
            End Get
        End Property

        Public Sub New()
            rsName = ""
            rsEnable = True
            _TypeDesc = ""
            _rsOptional = False
        End Sub
        ''' <summary>
        ''' rsOptional defaults to True here but is False in the parameterless constructor, so the
        ''' constructor used decides whether a disabled result is dropped or hidden.
        ''' </summary>
        Public Sub New(ByVal RsName As String, Optional ByVal rsEnable As Boolean = True, Optional ByVal TypeDesc As String = "", Optional ByVal rsOptional As Boolean = True)
            Me.rsName = RsName
            Me.rsEnable = rsEnable
            _TypeDesc = TypeDesc
            _rsOptional = rsOptional
        End Sub
    End Class


    ''' <summary>
    ''' List order sets the column order in FillColResultNames and the SortIDX written by
    ''' StoreParameters.
    ''' </summary>
    Public NativeResults As List(Of NativeResult) = New List(Of NativeResult)


    ''' <summary>
    ''' A user-defined result. rsType must match a key in ResultTypes to produce columns, and
    ''' rsParameter holds semicolon-separated values.
    ''' </summary>
    Public Class UserResult

        Public Property rsName As String
        Public Property rsEnable As Boolean
        Public Property rsType As String
        Public Property rsParameter As String


        Public Sub New(ByVal RsName As String, ByVal rsEnable As Boolean, ByVal rsType As String, ByVal rsParameter As String)
            Me.rsName = RsName
            Me.rsEnable = rsEnable
            Me.rsType = rsType
            Me.rsParameter = rsParameter
        End Sub
        Public Sub New()
            rsName = ""
            rsEnable = False
            rsType = ""
            rsParameter = ""
        End Sub
    End Class


    Public UserResults As List(Of UserResult) = New List(Of UserResult)

    ''' <summary>
    ''' A user result type. When RsList is non-empty, each entry becomes the suffix of one column,
    ''' so a single user result can expand into several columns.
    ''' </summary>
    Public Class RsltType
        Private _TypeName As String
        Public Property TypeName() As String
            Get
                Return _TypeName
            End Get
            Set(value As String)
                _TypeName = value
            End Set
        End Property
        Private _Descr As String
        Public Property Descr() As String
            Get
                Return _Descr
            End Get
            Set(value As String)
                _Descr = value
            End Set
        End Property

        Public RsList As List(Of String)

        Public Sub New()
            TypeName = ""
            Descr = ""
            RsList = New List(Of String)
        End Sub
    End Class


    ''' <summary>
    ''' Keyed by type name. Dictionary.Add throws on a repeated key, so each type can be registered
    ''' only once.
    ''' </summary>
    Public ResultTypes As Dictionary(Of String, RsltType) = New Dictionary(Of String, RsltType)

    ''' <summary>
    ''' Handlers receive the split values and the flag ByRef. They may rewrite values, and they
    ''' clear the flag to reject the parameter.
    ''' </summary>
    Public Event ValidateParameter(ByRef rsltType As String, ByRef ParamValues() As String, ByRef rtnValidFlag As Boolean)


    Public Sub ClearNativeResults()

        NativeResults.Clear()

    End Sub


    ''' <summary>
    ''' Replaces the list with one entry per public field of NatRes, named by the field's value
    ''' through CStr. Each entry is enabled and optional with an empty type description, and unlike
    ''' RegisterNativeResult, repeated names are not filtered.
    ''' </summary>
    Public Sub RegisterAllNativeResults(ByVal NatRes As Object)

        Dim ahFields() As FieldInfo = NatRes.GetType.GetFields

        NativeResults.Clear()

        Dim fld As FieldInfo
        For Each fld In ahFields
            NativeResults.Add(New NativeResult(CStr(fld.GetValue(NatRes)), True))
        Next

    End Sub


    ''' <summary>
    ''' Name match is exact. A repeat returns False and leaves the existing entry, including its
    ''' enable flag, untouched.
    ''' </summary>
    Public Function RegisterNativeResult(ByVal rsltname As String, Optional ByRef rsltTypeDesc As String = "", Optional ByRef rsltOptional As Boolean = True) As Boolean
        If NativeResults.Find(Function(o) o.rsName = rsltname) Is Nothing Then
            NativeResults.Add(New NativeResult(rsltname, True, rsltTypeDesc, rsltOptional))
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' With no items, UBound returns -1 and the loop is skipped, leaving an empty RsList. A
    ''' repeated type name throws from Dictionary.Add instead of returning False.
    ''' </summary>
    Public Function RegisterResultType(ByRef rsltType As String, ByRef rsltTypeDesc As String, ByVal ParamArray ResultTypeItems As String()) As Boolean
        Dim rt As New RsltType

        rt.TypeName = rsltType
        rt.Descr = rsltTypeDesc
        For num As Integer = 0 To UBound(ResultTypeItems)
            rt.RsList.Add(ResultTypeItems(num))
        Next

        ResultTypes.Add(rsltType, rt)
        Return True

    End Function


    ''' <summary>
    ''' Enabled native names come first in list order, followed by the expansions of each user
    ''' result whose type is registered. User results with an unknown type add nothing.
    ''' </summary>
    Public Sub FillColResultNames(ByRef colResultNames As List(Of ResultName))

        Dim user_idx As Integer, listIdx As Integer, colidx As ResultName, colname As String
        Try
            colResultNames.Clear()

            For Each ni As NativeResult In NativeResults
                If ni.rsEnable Then
                    colname = ni.rsName
                    colidx = New ResultName(colname)
                    colResultNames.Add(colidx)
                End If
            Next

            For user_idx = 0 To UserResults.Count - 1
                If ResultTypes.ContainsKey(UserResults.Item(user_idx).rsType) Then
                    Dim tmp As List(Of String) = ResultTypes.Item(UserResults.Item(user_idx).rsType).RsList
                    If tmp.Count > 0 Then
                        ' if there is list of values then expand the names,
                        For listIdx = 0 To tmp.Count - 1
                            colname = tmp.Item(listIdx)
                            ' Example: a user result "Amp" whose type has RsList {"Min","Max"}
                            ' yields the columns "Amp Min" and "Amp Max".
                            colidx = New ResultName(UserResults.Item(user_idx).rsName & " " & colname)
                            colResultNames.Add(colidx)
                        Next
                    Else
                        ' With an empty RsList, the column is named after the type, not the user
                        ' result.
                        colname = UserResults.Item(user_idx).rsType
                        colidx = New ResultName(colname)
                        colResultNames.Add(colidx)
                    End If
                End If
            Next
        Catch ex As Exception
            ' On an exception, colResultNames keeps whatever was added before the failure.
            ExceptionHandler("RegisterResults2 " & OwnerTestID, ex, ErrModID)
        End Try

    End Sub


    ''' <summary>
    ''' Returns the column index from AddResult2, or -1 when the name is not registered or the
    ''' result is disabled and optional.
    ''' </summary>
    Public Function AddNativeResult(ByRef rslt As ResultNet, _
                                    ByVal rsltname As String, _
                                    ByVal rsltValue As Object, _
                                    ByVal cycle As Short, _
                                    Optional ByRef fmt As Object = Nothing) As Short

        Dim rn As NativeResult = NativeResults.Find(Function(o) o.rsName = rsltname)
        Dim colidx As Short = -1
        If rn IsNot Nothing Then
            ' A disabled non-optional result is still recorded, under "__" plus the current row
            ' count (for example "__5" when five rows exist). That prefix is what TrimResults
            ' looks for.
            If Not rn.rsEnable And Not rn.rsOptional Then
                'For tracking purposes add a hidden column that will not be seen on a Report
                colidx = rslt.AddResult2("__" & rslt.Results.Rows.Count, rsltValue, cycle, False)
            ElseIf rn.rsEnable Then
                colidx = rslt.AddResult2(rsltname, rsltValue, cycle, False)
            Else
                colidx = -1
            End If
        End If

        Return colidx


    End Function


    ''' <summary>
    ''' Walks backward so removing a row never shifts rows that are still to be visited.
    ''' </summary>
    Public Sub TrimResults(ByRef rslt As ResultNet)

        With rslt.Results
            For rowIdx As Integer = .Rows.Count - 1 To 0 Step -1
                Dim ddrow As DataRow = .Rows(rowIdx)
                If Left(ddrow.Item(0), 2) = "__" Then
                    .Rows.Remove(ddrow)
                End If
            Next
        End With

    End Sub


    ''' <summary>
    ''' Rebuilds UserResults from the stored rows and updates only the enable flag of native results
    ''' already registered. Stored native names with no matching entry are ignored.
    ''' </summary>
    Public Sub RestoreParameters()

        Dim reader As OleDb.OleDbDataReader, strmsg As String, msgb As MsgBoxStyle, msgt As String, msgr As Integer
        Try
            If OwnerTestID = "" Or OwnerSetupNumber < 1 Then
                strmsg = "Setup number is not set yet"
                msgb = MsgBoxStyle.Critical
                msgt = "Quasi 97"
                msgr = 0
                gUserMsgBox(strmsg, msgb, msgt, msgr)
                Return
            End If

            If DBPtr Is Nothing Then Return
            DBPtr.Open()

            ' TestID goes in as a positional parameter. The Short setup number is concatenated as
            ' text, and ORDER BY SortIDX restores the saved list order.
            Dim comm As New OleDb.OleDbCommand("SELECT * FROM ResultsDefinition WHERE TestID= ? AND Setup= " & OwnerSetupNumber & " AND UserResultFlag=True ORDER BY SortIDX", DBPtr)
            AddTextParam(comm, OwnerTestID)
            reader = comm.ExecuteReader

            UserResults.Clear()
            Do While reader.Read()
                Dim rs As New UserResult
                rs.rsName = reader.Item("ResultName")
                rs.rsEnable = reader.Item("Enable")
                rs.rsParameter = reader.Item("ResultParameter")
                rs.rsType = reader.Item("ResultType")
                Me.UserResults.Add(rs)
            Loop

            comm = New OleDb.OleDbCommand("SELECT * FROM ResultsDefinition WHERE TestID= ? AND Setup= " & OwnerSetupNumber & " AND UserResultFlag=False ORDER BY SortIDX", DBPtr)
            AddTextParam(comm, OwnerTestID)
            reader = comm.ExecuteReader

            Do While reader.Read()
                Dim rsname As String = reader.Item("ResultName")
                Dim rs As NativeResult = NativeResults.Find(Function(o) o.rsName = rsname)
                If rs IsNot Nothing Then
                    rs.rsEnable = reader.Item("Enable")
                End If
            Loop

        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            If DBPtr IsNot Nothing AndAlso DBPtr.State <> ConnectionState.Closed Then
                DBPtr.Close()
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Deletes every row for this test and setup, then writes them again. Disabled native results
    ''' and all user results are stored, with SortIDX set to the list index.
    ''' </summary>
    Public Sub StoreParameters()

        Try
            If DBPtr Is Nothing Then Return
            If OwnerSetupNumber = 0 Then
                Dim strmsg As String = "setup number is not set yet"
                Dim msgb As MsgBoxStyle = MsgBoxStyle.Critical
                Dim msgt As String = "Quasi 97"
                Dim msgr As Integer = 0
                gUserMsgBox(strmsg, msgb, msgt, msgr)
                Return
            End If

            DBPtr.Open()
            Dim comm As New OleDb.OleDbCommand("DELETE * FROM ResultsDefinition WHERE TestID=? AND Setup=" & OwnerSetupNumber, DBPtr)
            AddTextParam(comm, OwnerTestID)
            comm.ExecuteNonQuery()

            Dim qry As String, num As Short
            Dim nItem As NativeResult = Nothing

            For num = 0 To NativeResults.Count - 1
                nItem = NativeResults(num)
                ' Only disabled native results are saved. On restore, results with no row keep the
                ' enable flag they were registered with.
                If nItem.rsEnable = False Then
                    qry = "INSERT INTO ResultsDefinition (TestID,Setup,UserResultFlag,SortIDX,ResultName,Enable,ResultType)" & _
                     " VALUES (?, " & OwnerSetupNumber & ", False, " & num & ", ?," & nItem.rsEnable & ",?)"
                    comm = New OleDb.OleDbCommand(qry, DBPtr)
                    AddTextParam(comm, OwnerTestID)
                    AddTextParam(comm, nItem.rsName)
                    ' The native result name is bound a second time, filling the ResultType
                    ' column.
                    AddTextParam(comm, nItem.rsName)
                    comm.ExecuteNonQuery()
                End If
            Next

            Dim uItem As UserResult = Nothing

            For num = 0 To UserResults.Count - 1
                uItem = UserResults(num)
                qry = "INSERT INTO ResultsDefinition (TestID,Setup,UserResultFlag,SortIDX,ResultName,Enable,ResultType,ResultParameter)" & _
                 " VALUES (?, " & OwnerSetupNumber & ", True, " & num & ", ?," & uItem.rsEnable & ",?,?)"
                comm = New OleDb.OleDbCommand(qry, DBPtr)
                AddTextParam(comm, OwnerTestID)
                AddTextParam(comm, uItem.rsName)
                AddTextParam(comm, uItem.rsType)
                AddTextParam(comm, uItem.rsParameter)
                comm.ExecuteNonQuery()
            Next
            If DBPtr.State <> ConnectionState.Closed Then
                DBPtr.Close()
            End If
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        Finally
            If DBPtr IsNot Nothing AndAlso DBPtr.State <> ConnectionState.Closed Then
                DBPtr.Close()
            End If
        End Try

    End Sub


    ''' <summary>
    ''' A trailing ";" is stripped before splitting, so "1;2;" gives {"1","2"} and is rebuilt as
    ''' "1;2;". An empty string gives {""} and comes back as ";". With no handler attached, the
    ''' result is True.
    ''' </summary>
    Public Function ValidateResultParameter(ByRef rsltType As String, ByRef ParamValue As String) As Boolean
        Dim ValidParam As Boolean
        Dim ValueStrings() As String = If(ParamValue.EndsWith(";"), ParamValue.Substring(0, ParamValue.Length - 1), ParamValue).Split(";")
        Dim sb As New Text.StringBuilder
        ValidParam = True
        RaiseEvent ValidateParameter(rsltType, ValueStrings, ValidParam)
        For idx As Integer = 0 To UBound(ValueStrings)
            sb.Append(ValueStrings(idx) & ";")
        Next
        ParamValue = sb.ToString
        Return ValidParam
    End Function


    ''' <summary>
    ''' Uses And rather than AndAlso, so every parameter is still validated and normalized after the
    ''' first failure.
    ''' </summary>
    Public Function ValidateAllResultParameters() As Boolean
        Dim ValidParams As Boolean = True

        Dim strValue As String
        For Each itm As UserResult In UserResults
            strValue = itm.rsParameter
            ValidParams = ValidParams And ValidateResultParameter(itm.rsType, strValue)
            itm.rsParameter = strValue
        Next
        Return ValidParams
    End Function


    ''' <summary>
    ''' An empty path clears the connection. Otherwise only the connection string is set, and the
    ''' connection is opened later by each database method.
    ''' </summary>
    Public Sub SetDBase(ByRef NewDBase As String)

        Dim cstrBuilder As New OleDb.OleDbConnectionStringBuilder
        Dim command As New OleDb.OleDbCommand
        If NewDBase = "" Then
            DBPtr = Nothing
            Return
        End If

        DBPtr = New OleDb.OleDbConnection
        cstrBuilder.Provider = "Microsoft.ACE.OLEDB.12.0"
        cstrBuilder.DataSource = NewDBase
        DBPtr.ConnectionString = cstrBuilder.ConnectionString
    End Sub


    ''' <summary>
    ''' OLE DB binds "?" by position, so calls must follow the order of the placeholders in the SQL.
    ''' Nothing is bound as an empty string.
    ''' </summary>
    Private Shared Sub AddTextParam(ByVal comm As OleDb.OleDbCommand, ByVal value As String)
        comm.Parameters.AddWithValue("?", If(value, ""))
    End Sub


    ''' <summary>
    ''' A setup number of 0 deletes the rows of every setup for the test. Only OleDbException is
    ''' caught here.
    ''' </summary>
    Public Sub DeleteTestFromDB()

        If DBPtr Is Nothing Then Return
        Try
            DBPtr.Open()
            Dim comm As OleDb.OleDbCommand

            If OwnerSetupNumber <> 0 Then
                comm = New OleDb.OleDbCommand("DELETE * FROM ResultsDefinition WHERE TestID=? AND Setup=" & OwnerSetupNumber, DBPtr)
            Else
                comm = New OleDb.OleDbCommand("DELETE * FROM ResultsDefinition WHERE TestID=?", DBPtr)
            End If
            AddTextParam(comm, OwnerTestID)
            comm.ExecuteNonQuery()

        Catch ex As OleDb.OleDbException
            ExceptionHandler("DeleteTestFromDB ", ex, ErrModID)
        Finally
            If DBPtr.State <> ConnectionState.Closed Then
                DBPtr.Close()
            End If
        End Try

    End Sub


    ''' <summary>
    ''' True when every native result is enabled and no user result is enabled. With both lists
    ''' empty, it also returns True.
    ''' </summary>
    Public Function DefaultSelected() As Boolean
        Dim ni As NativeResult, ui As UserResult
        For Each ni In NativeResults
            If ni.rsEnable = False Then Return False
        Next
        For Each ui In UserResults
            If ui.rsEnable Then Return False
        Next
        Return True
    End Function


    ''' <summary>
    ''' True as soon as any named result is registered and enabled. Unknown names are skipped, and
    ''' an empty list gives False.
    ''' </summary>
    Public Function NativeResultsEnabled(ByVal ParamArray ResultList() As String) As Boolean

        Dim idx As Short
        Dim flag As Boolean = False
        For idx = 0 To UBound(ResultList)
            Dim rr As clsResultsDefinition.NativeResult = NativeResults.Find(Function(o) o.rsName = ResultList(idx))
            If rr IsNot Nothing Then
                If rr.rsEnable = True Then
                    flag = True
                    Exit For
                End If
            End If
        Next

        Return flag

    End Function


    Public Sub New()
    End Sub

    ''' <summary>
    ''' Clears the form's ownerObj back-reference to this object.
    ''' </summary>
    Public Sub Terminate()

        If _TestForm IsNot Nothing Then
            _TestForm.ownerObj = Nothing
        End If

    End Sub

End Class
