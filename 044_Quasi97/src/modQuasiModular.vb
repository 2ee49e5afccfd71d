Imports System.Reflection
Imports QuasistaticBase
Imports Q97Shared
Imports System.Data.OleDb
Imports Q97Common
Imports System.Collections.ObjectModel
Imports System.ComponentModel.DataAnnotations
Imports System.Collections.Generic
Imports System.ComponentModel


Public MustInherit Class clsQSTTestNET
    Implements IDisposable
    Const errmodid As String = "clsQSTTestNEt: "

    ''' <summary>
    ''' Constant bits for enabling particular features
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum Features As UInt32
        SweepEnab = 1
        SweepBiasEnab = 2
        SweepRegistersEnab = 4
        StaticHeadCapable = 8
        AdaptiveParameters = 16
        parametersregistered = 32
        localAbort = 64
        SingleThread = 128
        dbShared = 256
    End Enum

    Public Setup As Int16
    Private _UserName As String = ""

    ''' <summary>
    ''' Set to TRUE if the Quasistatic Test is to refresh the Log Header when its parameters are updated
    ''' </summary>
    Public RefreshLogHeader As Boolean

    ''' <summary>
    ''' Set to TRUE to cause a Quasistatic Test to abort.
    ''' </summary>
    Public AbortTest As Boolean

    ''' <summary>
    ''' Текстовый ключ, на который следует ссылаться
    ''' </summary>
    Public Key As String = ""

    Public DataRefUID As Int16

    ''' <summary>
    ''' Collection of Natural Results
    ''' </summary>
    Public colResults As List(Of ResultNet) = New List(Of ResultNet)
    Public colResultNames As List(Of ResultName) = New List(Of ResultName)


    ''' <summary>
    ''' Коллекция параметров теста для отображения на экране
    ''' </summary>
    ''' <remarks></remarks>
    Public colParameters As List(Of clsTestParam) = New List(Of clsTestParam)
    Public ValidateOption As Int16

    Private _Cycles As Integer = 1
    Public Overridable Property Cycles() As Integer
        Get
            Return Me._Cycles
        End Get
        Set
            Me._Cycles = Value
        End Set
    End Property


    Private _StatsToHide As Long
    Public Overridable Property StatsToHide() As Long
        Get
            Return Me._StatsToHide
        End Get
        Set
            Me._StatsToHide = Value
        End Set
    End Property

    Public Delegate Sub dClearResults(ByVal doRefreshPlot As Boolean)
    Public Event ResultsCleared(ByVal DoRefreshMenu As Boolean)
    Public Event NewInfoAvailable()
    Public Delegate Sub dDisplayResult(ByVal rslist As Integer())
    Public Event NewResultsAvailable(ByVal rsList() As Int32)
    Public Delegate Sub dNewData(ByVal ColResultsCount As Integer, ByVal colidx As Int32, ByVal DataPointNum As Int32, ByVal subsnum As Int32)
    Public Event NewDataAvailable(ByVal ColResultsCount As Integer, ByVal colidx As Int32, ByVal DataPointNum As Int32, ByVal subsnum As Int32)
    Public RequiredChannelInterface() As String = {}

    Public Event RestoreParams()

    Public Sub RaiseResultsCleared(ByVal DoRefreshMenu As Boolean)
        RaiseEvent ResultsCleared(DoRefreshMenu)
    End Sub

    Public Sub RaiseNewInfoAvailable()
        RaiseEvent NewInfoAvailable()
    End Sub

    Public Sub RaiseNewResultsAvailable(ByVal rsList() As Int32)
        RaiseEvent NewResultsAvailable(rsList)
    End Sub

    ''' <summary>
    ''' Handlers receive -1 when the caller does not give a sub-series number.
    ''' </summary>
    Public Sub RaiseNewDataAvailable(ByVal ColResultsCount As Integer, ByVal colidx As Int32, ByVal DataPointNum As Int32, Optional ByVal subsNum As Int32 = -1)
        RaiseEvent NewDataAvailable(ColResultsCount, colidx, DataPointNum, subsNum)
    End Sub

    Public Sub RaiseRestoreParams()
        RaiseEvent RestoreParams()
    End Sub
    Public Shared Sub ClearBindings(ByRef bc As BindingContext, ByRef GridArray() As DataGridView)
        Try
            For Each grid As DataGridView In GridArray
                ' Detaching DataSource drops each grid's binding to the current result list.
                grid.DataSource = Nothing
            Next
            Dim cnt As Integer = CType(bc, ICollection).Count
        Catch
            Call ExceptionHandler("ClearBindings", Err.GetException, errmodid)
        End Try
    End Sub

    Protected Sub GenericSetDBase(ByRef dbptr As OleDbConnection, ByVal NewDBase As String)
        Try
            Dim objBuilder As OleDbConnectionStringBuilder = New OleDbConnectionStringBuilder()
            Dim dbcmd As OleDbCommand = New OleDbCommand

            ' An empty name clears the caller's connection. Otherwise only the connection string
            ' is built here and the connection is not opened.
            If NewDBase = "" Then
                dbptr = Nothing
            Else
                dbptr = New OleDbConnection()
                objBuilder.Provider = "Microsoft.ACE.OLEDB.12.0"


                objBuilder.DataSource = NewDBase
                dbptr.ConnectionString = objBuilder.ConnectionString
            End If

        Catch
            Call ExceptionHandler("SetDbase", Err.GetException, errmodid)
        End Try
    End Sub

    Protected Function GenericCheckRecords(ByVal NewDBase As String, ByVal tableName As String) As List(Of Int16)
        Dim objBuilder As OleDbConnectionStringBuilder = New OleDbConnectionStringBuilder()
        Dim DbObj As OleDbConnection = Nothing
        Dim dbcmd As OleDbCommand = New OleDbCommand
        Dim reader As OleDbDataReader = Nothing
        Dim colSetups As New List(Of Int16)
        Dim typeShare As String = ""
        If NewDBase = "" Then
            Return (colSetups)
        End If
        Try
            DbObj = New OleDbConnection()
            objBuilder.Provider = "Microsoft.ACE.OLEDB.12.0"


            objBuilder.DataSource = NewDBase
            DbObj.ConnectionString = objBuilder.ConnectionString
            DbObj.Open()
            ' FeatureVector is a set of Features bits. When dbShared is set, several tests share
            ' one table and rows are told apart by TestID.
            If Me.FeatureVector And Features.dbShared Then
                typeShare = " WHERE TestID=?"
                ' OleDb binds parameters by position to each ?, not by name.
                dbcmd.Parameters.AddWithValue("TestID", Me.TestID)
            End If
            ' The setups come back in ascending order. An empty NewDBase returns an empty list
            ' without opening anything. On a failure the handler runs and the setups read so far
            ' are still returned.
            dbcmd.CommandText = "SELECT Setup FROM " & tableName & typeShare & " ORDER BY Setup"
            dbcmd.Connection = DbObj
            reader = dbcmd.ExecuteReader()
            While (reader.Read())
                colSetups.Add(CShort(reader("Setup")))
            End While
            ' Any state other than Closed counts as true here, and only then is Close called.
            If DbObj.State Then
                DbObj.Close()
            End If

        Catch
            Call ExceptionHandler("CheckRecords ", Err.GetException, errmodid)
        Finally
            If reader IsNot Nothing Then reader.Close()
            If DbObj IsNot Nothing Then DbObj.Close()
        End Try
        Return (colSetups)
    End Function

    Protected Sub GenericRemoveRecord(ByRef dbPTR As OleDb.OleDbConnection, ByVal tableName As String)
        Dim quasiCmd As OleDb.OleDbCommand

        Dim typeShare As String = ""
        If Me.FeatureVector And Features.dbShared Then
            typeShare = " AND TestID=?"
        End If
        If dbPTR Is Nothing Then
            Exit Sub
        End If
        ' The row to delete is keyed by this instance's Setup number, plus TestID when the table
        ' is shared.
        quasiCmd = New OleDb.OleDbCommand("DELETE * FROM " & tableName & " WHERE Setup=" & Setup & typeShare, dbPTR)
        If typeShare <> "" Then
            quasiCmd.Parameters.AddWithValue("TestID", Me.TestID)
        End If

        Try
            dbPTR.Open()
            quasiCmd.ExecuteNonQuery()
        Catch
            Call ExceptionHandler("RemoveRecord ", Err.GetException, errmodid)
        Finally
            ' Close runs even when Open or the delete fails.
            dbPTR.Close()
        End Try
    End Sub
#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    Public TestNAReason As String = ""

    ''' <summary>
    ''' Change Quasistatic Test Database
    ''' </summary>
    ''' <param name="NewDBase"></param>
    ''' <remarks></remarks>
    Public MustOverride Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)

    ''' <summary>
    ''' Check which Quasistatic Tests exist in a new Quasistatic Database
    ''' </summary>
    ''' <param name="NewDBase"></param>
    ''' <remarks></remarks>
    Public MustOverride Function CheckRecords(ByVal NewDBase As String) As List(Of Int16)

    ''' <summary>
    ''' Perform a Quasistatic Test
    ''' </summary>
    ''' <remarks></remarks>
    Public MustOverride Sub RunTest()

    ''' <summary>
    ''' Remove a Quasistatic Test from the Database
    ''' </summary>
    ''' <remarks></remarks>
    Public MustOverride Sub RemoveRecord()

    ''' <summary>
    ''' Store Quasistatic Test Parameters from Parameters Table to Administration Database
    ''' </summary>
    ''' <remarks></remarks>
    Public MustOverride Sub StoreParameters()

    ''' <summary>
    ''' Restore Quasistatic Test Parameters from Administration Database
    ''' </summary>
    ''' <remarks></remarks>
    Public MustOverride Sub RestoreParameters()

    ''' <summary>
    ''' Does this Quasistatic Test have a result that can be included as a column in QuasiDyn Stats ?
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public MustOverride ReadOnly Property ContainsGraph() As Short

    ''' <summary>
    ''' Provide Test Identifer
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public MustOverride ReadOnly Property TestID() As String

    Public MustOverride ReadOnly Property FeatureVector As UInt32

    Public MustOverride Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)

    Public MustOverride ReadOnly Property ContainsResultPerCycle As Boolean

    Public MustOverride ReadOnly Property DualChannelCapable As Boolean

    '''<Summary> Это свойство будет использовано для значений подстановки в адаптивном тестировании</Summary>
    Public Overridable Property UserName() As String
        Get
            Return Me._UserName
        End Get
        Set
            Me._UserName = Value
        End Set
    End Property

    Public Overridable ReadOnly Property TestStartTime As Date
        Get
            ' This returns the time of each read, not when the test began, unless a derived class
            ' overrides it.
            Return (Now)
        End Get
    End Property

    Public Overridable Sub AddTestRun(ByVal ColResultsCount As Integer)

    End Sub
    Public Overridable ReadOnly Property TestNotAvailable As Boolean
        Get
            Return (False)
        End Get
    End Property

    ''' <summary>
    ''' On entry, the NatRes structure will be populated with names of various results in a QuasiStat test
    ''' </summary>
    ''' <param name="NatRes"></param>
    ''' <remarks></remarks>
    <Obsolete("Use RegisterResults2")>
    Public Sub RegisterResults(ByRef NatRes As Object)
        RegisterResults2(NatRes)
    End Sub


    ''' <summary>
    ''' On entry, the NatRes structure will be populated with names of various results in a QuasiStat test
    ''' </summary>
    ''' <param name="NatRes"></param>
    ''' <remarks></remarks>
    Public Sub RegisterResults2(ByVal NatRes As Object)
        Dim finf As FieldInfo

        ' Every public field of NatRes becomes one result name, taken from its value. Each call
        ' appends to colResultNames and does not replace it.
        For Each finf In NatRes.GetType().GetFields
            Me.colResultNames.Add(New ResultName(CStr(finf.GetValue(NatRes))))
        Next finf
    End Sub


    ''' <summary>
    ''' This procedure the procedure chooses a color for a series in QuasiTestPlot.
    ''' </summary>
    ''' <param name="Ridx">Результат, график</param>
    ''' <param name="dataColIDX">Серия результата</param>
    ''' <param name="cl"></param>
    Public Overridable Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As Color, ByRef LineType As Integer)
        LineType = 0 'See PEBase.PEOT (default PEOT.PEOT_LineSolid)
        ' Odd dataColIDX gives 0 and Red, even gives Lime, so series 1, 3, 5 are red and 2, 4 are
        ' lime. Index 0 gives -1 Mod 2 = -1, which is also Lime.
        If CBool((dataColIDX - 1) Mod 2) Then
            cl = Color.Lime
        Else
            cl = Color.Red
        End If
    End Sub


    ''' <summary>
    '''   This function is used by Quasi97 to determine whether a specific test run
    '''   using a given QuasiStatic Test is pending.  The Default response is False.
    ''' </summary>
    ''' <param name="TestUniqueKey">A String variable, which uniquely identifies this testrun (This key will be displayed
    '''   on the ActiveQuasi screen.  Setting this varaible to null will cause the test invocation
    '''   to be canceled.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function TestActionPending(ByRef TestUniqueKey As String) As Boolean

        TestActionPending = False

    End Function


    ''' <summary>
    ''' This procedure is used by Quasi97 to indicate that a specific test run has been removed from
    ''' the list of pending tests by the user, through the Active Quasi Screen.
    ''' </summary>
    ''' <param name="TestUniqueKey">Текстовый ключ теста для QT</param>
    ''' <param name="Substitute">Текстовый ключ теста для QC</param>
    ''' <remarks></remarks>
    Public Overridable Sub QuasiTestsUpdated(ByRef TestUniqueKey As String, ByRef Substitute As String)

    End Sub

    ''' <summary>
    ''' Provide unique string identifier for this particular instance of this test
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overridable ReadOnly Property TestIDandSetup() As String
        Get
            ' The key joins TestID and UserName with a dot; Setup is not part of it.
            Return (TestID & "." & UserName)
        End Get
    End Property

    Public Sub New()
        ' Each new instance gets a random default UserName, so TestIDandSetup differs between
        ' instances until a real name is set. A repeat is not ruled out.
        UserName = CStr(Rnd())
    End Sub

    Public Shared Sub RefreshStatColumns(ByRef grdStats As System.Windows.Forms.DataGridView, ByVal statToHide As Long)
        'Set the column visibility for Setup, previously set via the ShowStats bits
        Dim cv As Long = 1
        ' The mask is shifted before each test, so column idx follows the bit of value 2^idx and
        ' bit 0 is never read. Column 0 is never changed, and columns past 7 or past ColumnCount-1
        ' are left alone. For example, statToHide = 6 hides columns 1 and 2.
        For idx As Integer = 1 To 7
            cv <<= 1
            If idx >= grdStats.ColumnCount Then Exit For
            grdStats.Columns(idx).Visible = (statToHide And cv) = 0
        Next
    End Sub

End Class

Public Class clsTestParam
    Implements IComparable(Of clsTestParam)

    Public AllowNull As Boolean = False

    ''' <summary>
    ''' Требуется отображать в Тестовой форме в выбираемых параметрах
    ''' </summary>
    ''' <remarks></remarks>
    Private _Parameter As String
    Public Property Parameter() As String
        Get
            Return _Parameter
        End Get
        Set(ByVal value As String)
            _Parameter = value
        End Set
    End Property

    Private _setValue As String
    Public Property Value As Object
        Get
            ' An unlinked parameter keeps its value as a string in _setValue. A linked one reads
            ' the live property every time, so it always shows the object's current state.
            If obj Is Nothing Then Return (_setValue)
            Return (propInfo.GetValue(obj, Nothing))
        End Get
        Set(ByVal newValue As Object)
            If obj Is Nothing Then
                _setValue = CStr(newValue)
            Else
                Try
                    ' The value is converted to propType before it is set. Only
                    ' InvalidCastException is swallowed, so a failed conversion leaves the linked
                    ' property unchanged with no notice, and any other exception reaches the
                    ' caller.
                    propInfo.SetValue(obj, CTypeDynamic(newValue, propType), Nothing)
                Catch ex As InvalidCastException

                End Try
            End If
        End Set
    End Property

    Public ReadOnly Property DisplayValue As String
        Get
            If ValConverter Is Nothing Then
                ' With no converter, the raw Value is returned as a string.
                Return (Value)
            End If
            Return (ValConverter(Value))
        End Get
    End Property

    Public ValConverter As iValConverter


#Region "Свойство"
    Private _Adaptive As Boolean
    ''' <!-- Свойство ПараметрАдаптивный -->
    Public Property Adaptive() As Boolean
        Get
            Return _Adaptive
        End Get
        Set(ByVal value As Boolean)
            _Adaptive = value
        End Set
    End Property
#End Region

#Region "Properties"
    Private _Sweep As Boolean
    Public Property Sweep() As Boolean
        Get
            Return _Sweep
        End Get
        Set(ByVal value As Boolean)
            _Sweep = value
        End Set
    End Property
#End Region

#Region "Properties"
    Private propInfo As PropertyInfo
    Private propType As Type
    Public ReadOnly Property PropName As String
        Get
            If propInfo Is Nothing Then Return ("")
            Return (propInfo.Name)
        End Get
    End Property
    Private obj As Object

    ''' <summary>
    ''' Use this constructor to define a relationship between an element of the colParameters and a property of an object
    ''' </summary>
    ''' <param name="objPTR">A variable of any object type which will contain the property we are linking to</param>
    ''' <param name="UserString">A string which will be displayed on the screen for this parameter</param>
    ''' <param name="PropName">The name of the property which we would like this parameter to link to</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal objPTR As Object, ByVal UserString As String, Optional ByVal PropName As String = "", Optional ByVal pType As Type = Nothing, Optional ad As Boolean = False, Optional conv As iValConverter = Nothing)

        _Parameter = UserString
        If Not objPTR Is Nothing AndAlso PropName <> "" Then
            Try
                ' This matches public properties by exact name. If none is found, obj stays
                ' Nothing and the parameter acts as a plain string holder with no error.
                propInfo = objPTR.GetType.GetProperty(PropName)

                If Not propInfo Is Nothing Then

                    obj = objPTR
                    If pType Is Nothing Then
                        ' With no pType given, propType is String, so every value is turned into a
                        ' string before it reaches the property.
                        propType = UserString.GetType
                    Else
                        propType = pType
                    End If

                End If
            Catch ex As Exception

            End Try
        End If
        ValConverter = conv
        ' This constructor sets both Sweep and Adaptive from the one flag; the other constructor
        ' takes them separately.
        Sweep = ad
        Adaptive = ad
    End Sub
    ''' <summary>
    ''' Use this constructor to define a relationship between an element of the colParameters and a property of an object
    ''' </summary>
    ''' <param name="objPTR">A variable of any object type which will contain the property we are linking to</param>
    ''' <param name="pName">A string which will be displayed on the screen for this parameter</param>
    ''' <param name="PropName">The name of the property which we would like this parameter to link to</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal pName As String, Optional ByVal PropName As String = "", Optional ByRef objPTR As Object = Nothing, Optional ByRef pType As Type = Nothing, Optional ad As Boolean = False, Optional sweepable As Boolean = False, Optional defValue As Object = Nothing, Optional conv As iValConverter = Nothing)

        _Parameter = pName
        If Not objPTR Is Nothing AndAlso PropName <> "" Then
            Try
                propInfo = objPTR.GetType.GetProperty(PropName)

                If Not propInfo Is Nothing Then

                    obj = objPTR
                    If pType Is Nothing Then
                        propType = pName.GetType
                    Else
                        propType = pType
                    End If

                End If
            Catch ex As Exception

            End Try
        End If
        ValConverter = conv
        ' The default is applied after the link is made, so it is written to the linked property.
        ' Nothing leaves the current value untouched.
        If Not defValue Is Nothing Then
            Me.Value = defValue
        End If
        Sweep = sweepable
        Adaptive = ad

    End Sub
#End Region

    ''' <summary>
    ''' Сравнение параметров.
    ''' </summary>
    ''' <param name="other"></param>
    ''' <returns></returns>   
    Public Function CompareTo(ByVal other As clsTestParam) As Integer Implements IComparable(Of clsTestParam).CompareTo
        ' Parameters sort by their displayed name. other must not be Nothing.
        Return Me.Parameter.CompareTo(other.Parameter)
    End Function

    Public Delegate Function iValConverter(v As Object) As String
End Class
