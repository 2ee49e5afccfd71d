' Stores noise sweep test settings in a "NoiseSweep" table of an Access database reached through
' the ACE OLE DB provider, as a test plugin built on clsQSTTestNET. CheckRecords builds the shared
' connection from a database path and lists the setups that name a sweep target test.
' NoiseSweepRestoreParameters reads one such row into a sweep test's two sweep axes, its target
' test and a single noise result. Each method opens dbptr itself and closes it in a Finally block,
' so dbptr has to be assigned before those methods run.
Imports System.Data.OleDb
Imports Quasi97
Public Class clsNoiseSweep
    Inherits Quasi97.clsQSTTestNET
    ''' <summary>
    ''' Shared connection, assigned in CheckRecords and passed to the base-class helpers; it stays
    ''' Nothing until one of them sets it.
    ''' </summary>
    Private dbptr As OleDbConnection
    Private Const TableName As String = "NoiseSweep"
    ''' <summary>
    ''' Prefix passed with every ExceptionHandler call so reports name this class.
    ''' </summary>
    Private Const ErrModID As String = "clsNoiseSweep: "
    ''' <summary>
    ''' Shared so the ID can be read without an instance; TestID returns it.
    ''' </summary>
    Public Shared sharedTestID As String = "Noise Sweep"

    ''' <summary>
    ''' The position of each label in myLabels is the numeric code stored in the Sweep1Param and
    ''' Sweep2Param columns: code 0 gives READBIAS, 1 gives SETREGVAL and 2 gives FIELD.
    ''' </summary>
    Private Class PopSweep
        Public Const READBIAS As String = "Read Bias (mA)"
        Public Const SETREGVAL As String = "Set Register (Addr,Val)"
        Public Const FIELD As String = "Field"
        
        Public Shared myLabels As New List(Of String)(New String() _
            {READBIAS, SETREGVAL, FIELD})
    End Class
#Region "Methods"
#Region "Overrides"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()

        Try

        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Check the list of SetupIDs for this test.
    ''' </summary>
    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Dim cmd As New OleDbCommand
        Dim rdr As OleDbDataReader
        Dim retlist As New List(Of Short)
        Dim build As OleDbConnectionStringBuilder
        Try
            build = New OleDbConnectionStringBuilder
            dbptr = New OleDbConnection
            ' The ACE provider is what lets OLE DB open Access database files.
            build.Provider = "Microsoft.ACE.OLEDB.12.0"
            build.DataSource = NewDBase
            dbptr.ConnectionString = build.ConnectionString
        Catch ex As Exception
            ' A failure here is reported under the name "openNSwConnection", and execution still
            ' goes on to the table check below.
            ExceptionHandler("openNSwConnection", ex, ErrModID)
        End Try
        ' When the table is absent, an empty list is returned without the connection ever being
        ' opened.
        If Not ADOUtils.TableExists(dbptr, TableName) Then
            Return retlist
        End If
        Try
            dbptr.Open()
            ' In SQL a NULL fails the <> test, so rows whose SweepTestID is empty or NULL are both
            ' left out; setups come back in ascending order.
            cmd.CommandText = "SELECT Setup FROM NoiseSweep WHERE SweepTestID<>'' ORDER BY Setup"
            cmd.Connection = dbptr
            ' A failing read is passed on to the handler below, which reports it.
            Try
                rdr = cmd.ExecuteReader
                Do While rdr.Read
                    ' Each value is converted implicitly to Short, and duplicate setups are kept.
                    retlist.Add(rdr.Item("Setup"))
                Loop
                rdr.Close()
            Catch
                Throw
            End Try
        Catch ex As Exception
            ' After a failure, the rows read before it are still returned below.
            ExceptionHandler("CheckRecords", ex, ErrModID)
        Finally
            ' The connection is closed on every path, including after a failed open or read.
            If Not dbptr.State = ConnectionState.Closed Then
                dbptr.Close()
            End If
        End Try
        Return retlist
    End Function
    ''' <summary>
    ''' Clear test results.
    ''' </summary>
    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)

    End Sub
    ''' <summary>
    ''' graph when persist.
    ''' </summary>
    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            ' The True returned as a Short property converts to -1.
            Return True
        End Get
    End Property
    ''' <summary>
    ''' dosummary flag
    ''' </summary>
    Public Overrides ReadOnly Property ContainsResultPerCycle() As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Is this test capable of simultaneously running two channels
    ''' </summary>
    Public Overrides ReadOnly Property DualChannelCapable() As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Get an element containing info about special characteristics of this test.
    ''' </summary>
    Public Overrides ReadOnly Property FeatureVector() As UInteger
        Get
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Locally defined remove record method
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        ' Deletion is left to the base helper, using this class's connection and table.
        GenericRemoveRecord(dbptr, TableName)
    End Sub
    Public Overrides Sub RestoreParameters()

    End Sub
    ''' <summary>
    ''' Run the test
    ''' </summary>
    Public Overrides Sub RunTest()
        
    End Sub
    ''' <summary>
    ''' Store the current database
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        ' The connection field and the new path go to the base helper, which keeps the current
        ' database.
        GenericSetDBase(dbptr, NewDBase)
    End Sub
    ''' <summary>
    ''' Locally defined storeparameters() method
    ''' </summary>
    Public Overrides Sub StoreParameters()

    End Sub
    ''' <summary>
    ''' Name identifying the particular test.
    ''' </summary>
    Public Overrides ReadOnly Property TestID() As String
        Get
            Return sharedTestID
        End Get
    End Property
#End Region
#Region "database interaction"
    ''' <summary>
    ''' Restore Sweep Test Parameters from database
    ''' </summary>
    Public Sub NoiseSweepRestoreParameters(ByVal swtest As Quasi97.clsSweepTest)
        Dim rdr As OleDbDataReader
        Try
            With QST.QuasiParameters.TestObj(swtest)
                dbptr.Open()

                'Select the DB entries that match the Test ID and setup
                With OleDBSelectCommand(dbptr, TableName, TestID, Setup)
                    .CommandText &= " AND SweepTestID<>''"
                    .ExecuteScalar()
                    rdr = .ExecuteReader
                    If Not rdr.Read Then
                        ' When no row matches, swtest is left unchanged, and the Finally block
                        ' still closes the connection.
                        Exit Sub
                    End If
                End With
                With swtest
                    'Sweep Parameters
                    If rdr.Item("Sweep1Param") < 3 Then
                        .SweepArray(0).GenParameter = clsNoiseSweep.PopSweep.myLabels(rdr.Item("Sweep1Param"))
                    ElseIf Not IsDBNull(rdr.Item("Sweep1ParamText")) Then
                        .SweepArray(0).GenParameter = rdr.Item("Sweep1ParamText")
                    Else
                        .SweepArray(0).GenParameter = ""
                    End If
                    ' Enabled with discrete off gives FixedStep, enabled with discrete on gives
                    ' Discrete, and a disabled axis is Off whatever its discrete flag holds.
                    If rdr.Item("Sweep1Enable") And Not rdr.Item("Sweep1DiscreteEnable") Then
                        .SweepArray(0).GenSweepOption = clsSweepTest.swArrayItem.SwOption.FixedStep
                    ElseIf rdr.Item("Sweep1Enable") Then
                        .SweepArray(0).GenSweepOption = clsSweepTest.swArrayItem.SwOption.Discrete
                    Else
                        .SweepArray(0).GenSweepOption = clsSweepTest.swArrayItem.SwOption.Off
                    End If
                    .SweepArray(0).GenFrom = rdr.Item("Sweep1From")
                    .SweepArray(0).GenTo = rdr.Item("Sweep1To")
                    .SweepArray(0).GenInc = rdr.Item("Sweep1Inc")
                    .SweepArray(0).GenDiscrete = rdr.Item("Sweep1Discrete")

                    ' getsweep2 values (sweep value and results follow on the same record)
                    If rdr.Item("Sweep2Param") < 3 Then
                        ' The same code-to-label mapping and option rules as the first axis apply
                        ' here to the second.
                        .SweepArray(1).GenParameter = clsNoiseSweep.PopSweep.myLabels(rdr.Item("Sweep2Param"))
                    ElseIf Not IsDBNull(rdr.Item("Sweep2ParamText")) Then
                        .SweepArray(1).GenParameter = rdr.Item("Sweep2ParamText")
                    Else
                        .SweepArray(1).GenParameter = ""
                    End If
                    If rdr.Item("Sweep2Enable") And Not rdr.Item("Sweep2DiscreteEnable") Then
                        .SweepArray(1).GenSweepOption = clsSweepTest.swArrayItem.SwOption.FixedStep
                    ElseIf rdr.Item("Sweep2Enable") Then
                        .SweepArray(1).GenSweepOption = clsSweepTest.swArrayItem.SwOption.Discrete
                    Else
                        .SweepArray(1).GenSweepOption = clsSweepTest.swArrayItem.SwOption.Off
                    End If
                    .SweepArray(1).GenFrom = rdr.Item("Sweep2From")
                    .SweepArray(1).GenTo = rdr.Item("Sweep2To")
                    .SweepArray(1).GenInc = rdr.Item("Sweep2Inc")
                    .SweepArray(1).GenDiscrete = rdr.Item("Sweep2Discrete")

                    ' The target test key is looked up from the row's SweepTestID and TestSetup
                    ' columns.
                    .Test = QST.QuasiParameters.TestObj(rdr.Item("SweepTestID"), _
                        rdr.Item("TestSetup")).key

                    ' Any existing results are replaced by a single noise result.
                    .ResultsArray.Clear()
                    ' The stored Statistic is zero-based and StatIdx is one-based, so a stored 0
                    ' becomes StatIdx 1.
                    Dim tmpres As New clsSweepTest.ResArrayItem
                    ' Statistic
                    tmpres.StatIdx = 1 + rdr.Item("Statistic")
                    ' The result name is the first result id of the target test found above.
                    tmpres.ResName = QST.QuasiParameters.TestListLegacy(.Test).TestPtr.colresultnames(0).resultid
                    tmpres.Enable = True
                    tmpres.ResLabel = "Noise"
                    .ResultsArray.Add(tmpres)
                End With
            End With

        Catch ex As Exception
            ' After a failure, swtest may keep the fields that were already set.
            ExceptionHandler("NoiseSweepRestoreParameters", ex, ErrModID)
        Finally
            If Not dbptr.State = ConnectionState.Closed Then
                dbptr.Close()
            End If

        End Try
    End Sub

#End Region

#End Region
End Class
