' Runs a test action once for each enabled multiplexer state, switching the hardware to that state
' and giving each pass its own result object and scratch object. InitResultList must run first. It
' puts one result per enabled state at the front of the caller's result list, tags each with the
' state's label, and records where each one sits. IterateAction then walks the states in the same
' reverse order and uses those recorded positions. The state list is saved to and loaded from a
' database table keyed by setup and test ID, and SetDBase supplies that connection. SaveState and
' RestoreState capture the bar's setting and put it back.
Imports System.Collections.Generic
Imports System.Data.OleDb
Public Class clsIterator
    Private Const errmodid As String = "clsIterator"
    Public Active As Boolean = False
    Event PreviewStartTestEvent(ByVal fc As System.Windows.Forms.MethodInvoker)

    Public CHList As New List(Of clsMuxState)
    Public MuxStateType As Short = 0
    Public Shared ParameterName As String = "MuxState"
    Dim TempVarList As New List(Of Object)
    ''' <summary>
    ''' For pass jj, this holds the index in colResultsPTR of that pass's result.
    ''' </summary>
    Dim ResultOffsetFromTop As New List(Of Short)
    Dim colResultsPTR As List(Of Quasi97.ResultNet)
    ''' <summary>
    ''' Index in CHList of the state used by the previous pass. A value of -1 makes the next pass
    ''' report a state change.
    ''' </summary>
    Dim lastCHState As Integer = -1
    Public invertADC As Boolean

    ''' <summary>
    ''' Example: with three states where only 0 and 2 are enabled, j starts at 1. State 2's result
    ''' is inserted and gets offset 1, then state 0's result is inserted ahead of it with offset 0.
    ''' The list becomes [r0, r2, ...] and the offsets [1, 0], which IterateAction reads in its own
    ''' order from state 2 down.
    ''' </summary>
    Public Sub InitResultList(Of clsTV As {Class, New})(ByVal colResults As List(Of Quasi97.ResultNet))
        ' In dual-channel mode the scratch list is kept across calls instead of being rebuilt.
        If Not qst.Hardware.DualChanMode Then TempVarList.Clear()
        ResultOffsetFromTop.Clear()
        lastCHState = -1
        ' With the iterator off, one untagged result at index 0 is used for a single pass.
        If Not Enabled Then
            colResults.Insert(0, New Quasi97.ResultNet)
            ResultOffsetFromTop.Insert(0, 0)
            If Not qst.Hardware.DualChanMode Then TempVarList.Insert(0, New clsTV)
        Else
            Dim j As Integer = -1

            For i As Integer = 0 To CHList.Count - 1
                If CHList(i).Enable Then
                    j += 1
                End If
            Next
            For i As Integer = CHList.Count - 1 To 0 Step -1
                If CHList(i).Enable Then
                    Dim r As New Quasi97.ResultNet
                    r.AddParameter(ParameterName, CHList(i).MuxStateLabel)
                    colResults.Insert(0, r)
                    ResultOffsetFromTop.Add(j)
                    j -= 1
                    TempVarList.Insert(0, New clsTV)
                End If
            Next
        End If
        colResultsPTR = colResults
    End Sub

    Public Sub SaveState()
        _defMuxState.CopyCurrentSetting()
    End Sub

    Public ReadOnly Property Enabled As Boolean
        Get
            ' TemporaryDisable makes this false while settoCurrent is raising its event.
            Return Not TemporaryDisable AndAlso (CHList.Count > 0 AndAlso CHList.Exists(Function(a As clsMuxState) (a.Enable)))
        End Get
    End Property

    Dim TemporaryDisable As Boolean = False
    ''' <summary>
    ''' The handler gets ms.CopyCurrentSetting as a callback and decides when to run it. For the
    ''' duration of the event, Enabled reads false.
    ''' </summary>
    Public Sub settoCurrent(ms As clsMuxState)
        TemporaryDisable = True
        RaiseEvent PreviewStartTestEvent(AddressOf ms.CopyCurrentSetting)
        TemporaryDisable = False
    End Sub

    ''' <summary>
    ''' An unknown type yields Nothing. SaveState then has no object to use, and RestoreParameters
    ''' fails on its first row.
    ''' </summary>
    Public Function InstObj() As clsMuxState
        Select Case MuxStateType
            Case eMuxStateLIST.t214 : Return New clsMuxState
            Case eMuxStateLIST.dual : Return New clsMuxState2
            Case Else
                Return Nothing
        End Select
    End Function

    Dim _defMuxState As clsMuxState

    Public Sub New(Optional muxType As Short = eMuxStateLIST.t214)
        MuxStateType = muxType
        _defMuxState = InstObj()
    End Sub

    ''' <summary>
    ''' A fresh instance is made only to read the label table that belongs to the current mux type.
    ''' </summary>
    Function GetMuxPosLabels() As String()
        Return InstObj.MuxPosLabels
    End Function
    Function GetMuxNegLabels() As String()
        Return InstObj.MuxNegLabels
    End Function

    ''' <summary>
    ''' Replaces every row for this setup and test ID with one row per state. SortOrder is the list
    ''' index, so RestoreParameters' ORDER BY rebuilds the same order.
    ''' </summary>
    Public Sub StoreParameters()
        If dbPtr IsNot Nothing Then
            Try
                dbPtr.Open()
                Dim dbCmd As New OleDbCommand("DELETE * FROM " & myTable & " WHERE Setup=? AND TestID=?", dbPtr)
                dbCmd.Parameters.AddWithValue("@Setup", CInt(TestSetup))
                dbCmd.Parameters.AddWithValue("@TestID", If(TestID, ""))
                dbCmd.ExecuteNonQuery()
                For j As Integer = 0 To CHList.Count - 1
                    Dim ct = CHList(j)
                    dbCmd.CommandText = "INSERT INTO " & myTable & " ([Setup],TestID,[SortOrder],[Label],Enable," &
                                       "VPos,VNeg,[VRange],[InvertADC]) VALUES (?,?,?,?,?,?,?,?,?)"
                    ' The command is reused for each row. Its positional "?" parameters are
                    ' cleared and added again in column order.
                    dbCmd.Parameters.Clear()
                    dbCmd.Parameters.AddWithValue("@Setup", CInt(TestSetup))
                    dbCmd.Parameters.AddWithValue("@TestID", If(TestID, ""))
                    dbCmd.Parameters.AddWithValue("@SortOrder", j)
                    dbCmd.Parameters.AddWithValue("@Label", If(ct.userLabel, ""))
                    dbCmd.Parameters.AddWithValue("@Enable", ct.Enable)
                    dbCmd.Parameters.AddWithValue("@VPos", CInt(ct.VPos))
                    dbCmd.Parameters.AddWithValue("@VNeg", CInt(ct.VNeg))
                    dbCmd.Parameters.AddWithValue("@VRange", ct.Range)
                    dbCmd.Parameters.AddWithValue("@InvertADC", ct.InvertADC)
                    dbCmd.ExecuteNonQuery()
                Next
            Catch ex As Exception
                ExceptionHandler("StoreParameters2", ex, errmodid)
            Finally
                ' State is nonzero only while the connection is open.
                If dbPtr.State Then dbPtr.Close()
            End Try
        End If
    End Sub


    Public Sub RestoreParameters()
        If dbPtr IsNot Nothing Then
            Try
                dbPtr.Open()
                Dim dbCmd As New OleDbCommand("SELECT * FROM " & myTable & " WHERE Setup=? AND TestID=? ORDER BY SortOrder", dbPtr)
                dbCmd.Parameters.AddWithValue("@Setup", CInt(TestSetup))
                dbCmd.Parameters.AddWithValue("@TestID", If(TestID, ""))
                dbCmd.ExecuteNonQuery()
                ' The list is emptied before reading, so a failure partway through leaves only the
                ' rows read so far.
                CHList.Clear()
                Dim dr As OleDbDataReader = dbCmd.ExecuteReader()
                If dr.HasRows Then
                    While dr.Read()
                        Dim ct As clsMuxState = InstObj()
                        ct.userLabel = dr("Label").ToString
                        ct.Enable = dr("Enable")
                        ' The VPos and VNeg setters ignore stored indexes outside the label
                        ' tables, which leaves those values at 0.
                        ct.VPos = dr("VPos")
                        ct.VNeg = dr("VNeg")
                        ct.Range = dr("VRange")
                        ct.InvertADC = dr("InvertADC")
                        CHList.Add(ct)
                    End While
                End If

            Catch ex As Exception
                ExceptionHandler("restoreParameters", ex, errmodid)
            Finally
                If dbPtr.State Then dbPtr.Close()
            End Try
        End If
    End Sub

    Public Sub RestoreState()
        _defMuxState.RestoreState()
        ' The inverter flag is cleared along with the bar setting.
        invertADC = False
    End Sub

    Dim dbPtr As New OleDbConnection
    Dim myTable As String = "multichan_MagSNSR"

    Public TestID As String = ""
    Public TestSetup As Short = 0
    Public Sub SetDBase(ByVal tid As String, ByVal tsetup As Short, ByVal NewDBase As String)
        TestID = tid
        TestSetup = tsetup
        Try
            Dim dbConnectionStringBuilder As New OleDbConnectionStringBuilder()
            Dim dbCommand As New OleDbCommand()
            ' With no database path, StoreParameters, RestoreParameters and RemoveRecord all do
            ' nothing.
            If NewDBase = "" Then
                dbPtr = Nothing 'if no database, then the open table should return false
                Exit Sub
            End If
            dbPtr = New OleDbConnection()
            dbConnectionStringBuilder.Provider = "Microsoft.ACE.OLEDB.12.0"
            dbConnectionStringBuilder.DataSource = NewDBase
            dbPtr.ConnectionString = dbConnectionStringBuilder.ConnectionString
        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, errmodid)
        End Try
    End Sub

    Public Sub RemoveRecord()
        If dbPtr Is Nothing Then Exit Sub
        Dim dbCmd As New OleDbCommand("DELETE * FROM " & myTable & " WHERE Setup=? AND TestID=?", dbPtr)
        dbCmd.Parameters.AddWithValue("@Setup", CInt(TestSetup))
        dbCmd.Parameters.AddWithValue("@TestID", If(TestID, ""))
        Try
            dbPtr.Open()
            dbCmd.ExecuteNonQuery()
        Catch ex As Exception
            ExceptionHandler("RemoveRecord ", ex, errmodid)
        Finally
            dbPtr.Close()
        End Try
        ' Dropping the connection also makes later store and restore calls do nothing until
        ' SetDBase runs again.
        dbPtr = Nothing
    End Sub

    ''' <summary>
    ''' rslt and tempVars are the pass's result and scratch object. StateChanged is false when this
    ''' state also ran on the previous pass. rsltIDX is the result's index, and mux is Nothing when
    ''' the iterator is off.
    ''' </summary>
    Public Delegate Sub testAction(rslt As Quasi97.ResultNet, tempVars As Object, StateChanged As Boolean, rsltIDX As Short, mux As clsMuxState)

    Public ReadyNewMux As Boolean = False

    Public Function colResultCount(ByVal ResultRowOffset As Integer) As Integer
        Return colResultsPTR.Count - ResultRowOffset
    End Function
    Public Sub clearTempVarList()
        TempVarList.Clear()
    End Sub
    ''' <summary>
    ''' A soft action reuses the current hardware setting, so it skips ApplyState and leaves
    ''' invertADC unchanged. Active is true only while the loop runs.
    ''' </summary>
    Public Sub IterateAction(ByVal act As testAction, Optional isSoftAction As Boolean = False)
        If Not Enabled Then
            act.Invoke(colResultsPTR.Item(0), TempVarList(0), False, ResultOffsetFromTop.Item(0), Nothing)
            Exit Sub
        End If
        Dim jj As Integer = 0
        Active = True
        For i As Integer = CHList.Count - 1 To 0 Step -1
            If CHList(i).Enable Then
                Dim rslt = colResultsPTR.Item(ResultOffsetFromTop.Item(jj))
                If Not isSoftAction Then
                    CHList(i).ApplyState()
                    invertADC = CHList(i).InvertADC
                End If
                ' With a single enabled state, only the first pass after InitResultList reports a
                ' change, because lastCHState stays on that state afterward.
                act.Invoke(rslt, TempVarList(jj), i <> lastCHState, ResultOffsetFromTop.Item(jj), CHList(i))
                lastCHState = i
                jj += 1
            End If
        Next
        Active = False
    End Sub

    Public Sub CreateResExtractors()
    End Sub

End Class 'clsIterator
