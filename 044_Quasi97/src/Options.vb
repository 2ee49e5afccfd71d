' Holds the program's option settings and loads and saves them through an OLE DB connection set by
' SetDBase, using four tables: a single Options row, one Heads row per head channel, the
' LogResults grid rows and the per-test LogByTest flags. RestoreParameters fills the fields, the
' hdSelect table, the five log-grid lists and LogByTestArr from those tables. StoreParameters
' deletes each table's rows and rewrites them from memory, so both work on whole tables rather
' than single rows. Handlers for events of the shared Quasi object keep LogByTestArr and the head
' and static grids in step as tests are added, removed or replaced, and they save only when the
' grid helper reports a change. The load and save methods return at once while no connection is
' set; otherwise they open the connection at the start and close it in a Finally block. Shared
' helpers also rewrite Format strings of a LogResults table into a newer token syntax.
Imports System.Data.OleDb
Imports System.IO
Imports x12core.ADOUtils

<System.Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
<Runtime.InteropServices.ComVisible(True)> _
Public Class Options

    Const LogResultsDTTable As String = "LogResults"
    ''' <summary>
    ''' Declared WithEvents and bound to Quasi in the constructor, so the QuasiTestsUpdated and
    ''' TestActionPending handlers below run for that object.
    ''' </summary>
    Private WithEvents QuasiEvents As QuasiCls
    Public Event StatisticsChangedEvent()
    ''' <summary>
    ''' Raised by each Log* property setter on every assignment, even when the value is unchanged;
    ''' RestoreParameters writes the backing fields directly, so loading settings raises no event.
    ''' </summary>
    Public Event DataLoggingChanged()
    '*******************************************************
    Private Const ErrModID As String = "Options: "
    '*******************************************************
    Private _LogStatistics As Boolean
    Private _LogRawResults As Boolean
    Private _LogRawData As Boolean
    Private _LogTransferRawData As Boolean
    Private _LogPlots As Boolean
    Private _LogIndividualInProduction As Boolean
    Private _FailureThreshFlag As Boolean
    Private _NormalizeByTesterSN As Boolean
    ''' <summary>
    ''' Created by SetDBase and set back to Nothing when SetDBase gets an empty string; while it is
    ''' Nothing, RedimHdSelectList, RestoreParameters and StoreParameters skip all database work.
    ''' Each of those methods opens it and closes it again before returning.
    ''' </summary>
    Private ldbPTR As OleDb.OleDbConnection

    ''' <summary>
    ''' Per-head table whose columns are added in HDSelEnum order by the constructor, so an
    ''' HDSelEnum value can be used as a column index; restores and redims size it to
    ''' SysParams.NumberOfHeads rows.
    ''' </summary>
    Public hdSelect As clsXarrayShell

    ''' <summary>
    ''' Two rows, Near at index 0 and Far at index 1; column 1 holds the value saved as NearCart or
    ''' FarCart in the Options row.
    ''' </summary>
    Public Cartridges As clsXarrayShell
    ''' <summary>
    ''' COM-facing view of ProductionHotKeysNet, converted through clsXarrayShell on every get and
    ''' set, so callers work on a converted copy rather than on the list itself.
    ''' </summary>
    Public Property ProductionHotKeys As clsXarrayShell
        Get
            Return clsXarrayShell.ToXar(ProductionHotKeysNet)
        End Get
        Set(ByVal value As clsXarrayShell)
            clsXarrayShell.FromXar(value, ProductionHotKeysNet, "Options.ProdKey", "Quasi97")
        End Set
    End Property
    ''' <summary>
    ''' Filled by the constructor with four keys in the order None, Space, F1, F12.
    ''' </summary>
    <Runtime.InteropServices.ComVisible(False)> _
    Public ProductionHotKeysNet As New List(Of ProdKey)


    ''' <summary>
    ''' Each LogFileFormat list holds the log grid rows for one eLogFilePlacement; RestoreParameters
    ''' clears and refills them in place rather than replacing them.
    ''' </summary>
    <Runtime.InteropServices.ComVisible(False)> _
    Public LogFileFormatInfo As New List(Of LogGridItem)
    <Runtime.InteropServices.ComVisible(False)> _
    Public LogFileFormatHead As New List(Of LogGridItem)
    <Runtime.InteropServices.ComVisible(False)> _
    Public LogFileFormatSystem As New List(Of LogGridItem)
    <Runtime.InteropServices.ComVisible(False)> _
    Public LogFileFormatSummary As New List(Of LogGridItem)
    <Runtime.InteropServices.ComVisible(False)> _
    Public LogFileFormatStatic As New List(Of LogGridItem)
    ''' <summary>
    ''' Indexed by eLogFilePlacement values: slot 0 (eunknown) is Nothing, then System, Info, Head,
    ''' Static, Summary. It is declared after the lists so the initializer captures the same list
    ''' objects, which stay valid because the lists are only cleared, never reassigned.
    ''' </summary>
    <Runtime.InteropServices.ComVisible(False)> _
    Public logFileFormatAr As List(Of LogGridItem)() = {Nothing, LogFileFormatSystem, LogFileFormatInfo, LogFileFormatHead, LogFileFormatStatic, LogFileFormatSummary}
    Public LoggingGridChanged As Boolean = True

    ''' <summary>
    ''' Two elements (indexes 0 and 1) after the constructor or RedimFailures.
    ''' </summary>
    Public FailureCount() As Short

    ''' <summary>
    ''' The constructor adds exactly four entries; RestoreParameters and StoreParameters index 0 to
    ''' 3 and map them to the LoginFieldName1..4, LoginFieldRequired1..4 and LoginFieldEnabled1..4
    ''' columns.
    ''' </summary>
    <Runtime.InteropServices.ComVisible(False)> _
    Public LoginFieldNames As New List(Of LoginField)
    ''' <summary>
    ''' Upper bound 3 gives four bytes, stored in columns LogFileNameItem1 to LogFileNameItem4.
    ''' </summary>
    Public AutoLogFileName(3) As Byte
    ''' <summary>
    ''' At most one entry per test key, sorted by LogByTestArrSort; a test with no entry counts as
    ''' enabled for raw data and plot logging.
    ''' </summary>
    <Runtime.InteropServices.ComVisible(False)> _
    Public LogByTestArr As New List(Of LogByTestOption)

    Public AdaptiveEngReuseExisting As Boolean
    Public Property SecondTestSite As Boolean
    ''' <summary>
    ''' When True, RestoreParameters reads the Heads table but leaves hdSelect untouched.
    ''' </summary>
    Public DisableHdSelectRestore As Boolean
    ' True while the program runs without its network connection.
    Public Property NetworkOffline As Boolean
    Public Property PromptLogin As Boolean
    Public Property AdaptiveParameters As Boolean
    Public Property PromptUserForPartId As Boolean
    Public Property AutoClearResults As Boolean
    Public Property KeepPartIDVisible As Boolean
    Public Property LogFileType As Short
    Public Property PartIDAllCaps As Boolean
    Public Property PartIDVerifyString As String = ""
    Public Property EncloseHeadersInQuotes As Short
    Public Property LogFileExtension As String = ""
    Public Property UseDefaultSummaryLogging As Boolean
    Public Property UseDefaultSystemLogging As Boolean
    Public Property UseDefaultInfoParamLogging As Boolean
    Public Property HdSelByPartID As Boolean
    Public Property HdSelProductionAvail As Boolean
    Public Property AutoCreateLogFile As Boolean
    Public Property EnabConsecutiveFailure As Boolean
    Public Property EnabAutoLoadSetup As Boolean
    Public Property ConsecutiveFailureThresh As Short
    Public Property ConsecutiveFailureMsg As String = "Failure Threshold Reached. Please Verify System Settings."
    ''' <summary>
    ''' RestoreParameters loads this only when AutoCreateLogFile is False; otherwise the value
    ''' already in memory is kept.
    ''' </summary>
    Public Property LogFileName As String = ""
    Public Property ProductionHotKey1 As Short = 0
    Public Property ProductionHotKey2 As Short = 0
    Public Property LoginPassword As String = ""
    Public Property ClearPartID As Boolean
    Public Property StatAvg As Boolean
    Public Property StatMin As Boolean
    Public Property StatCod As Boolean
    Public Property StatCov As Boolean
    Public Property Grading As Boolean
    Public Property Normalization As Boolean
    Public Property SelectLoggedResults As Boolean
    Public Property StatStd As Boolean
    Public Property StatRange As Boolean
    Public Property StatMax As Boolean
    Public Property LogFileStatus As Short
    Public Property OperatorLoginPassword As String = ""

    ''' <summary>
    ''' Builds a new seven-column table on every get, with one row per LogFileFormatHead item and
    ''' columns placed by LogGridEnum, so edits to the returned object do not reach the list.
    ''' </summary>
    Public ReadOnly Property LoggingGrid As clsXarrayShell
        Get
            Dim tmp As New clsXarrayShell
            tmp.xReDim(0, LogFileFormatHead.Count - 1, 0, 6)
            For tI As Short = 0 To LogFileFormatHead.Count - 1
                With LogFileFormatHead.Item(tI)
                    tmp.Item(tI, LogGridEnum.test) = .TestKey
                    tmp.Item(tI, LogGridEnum.Stat) = .Stat
                    tmp.Item(tI, LogGridEnum.Result) = .Result
                    tmp.Item(tI, LogGridEnum.label) = .Label
                    tmp.Item(tI, LogGridEnum.Enable) = .Enable
                    tmp.Item(tI, LogGridEnum.eFormat) = .eFormat
                    tmp.Item(tI, LogGridEnum.quotes) = .Quotes
                End With
            Next
            Return tmp
        End Get
    End Property

    ''' <summary>
    ''' Gives the destination test copies of the source test's head and static grid rows and its
    ''' per-test logging flags, then saves all settings.
    ''' </summary>
    Public Sub CopyTest(ByRef source As TestShell, ByRef dest As TestShell)
        Try
            Dim sourceKey As String = source.Key
            Dim destKey As String = dest.Key
            ' FindAll returns a separate list, so adding the copies to li inside the loop does not
            ' disturb the enumeration or copy the new rows a second time.
            For Each li As List(Of LogGridItem) In {LogFileFormatHead, LogFileFormatStatic}
                For Each lgi As LogGridItem In li.FindAll(Function(o As LogGridItem) o.TestKey = sourceKey)
                    Dim lgin As New LogGridItem
                    ' Clone is a memberwise copy, so the new row carries every property of the
                    ' source row, including Exists, before its TestKey is replaced.
                    lgin = lgi.Clone
                    lgin.TestKey = destKey
                    li.Add(lgin)
                Next
            Next
            ' The flags are copied only when both tests already have LogByTestArr entries; no
            ' entry is created for the destination here.
            Dim lgbt As LogByTestOption = LogByTestArr.Find(Function(o As LogByTestOption) o.TestKey = sourceKey)
            If lgbt IsNot Nothing Then
                Dim lgbtdest As LogByTestOption = LogByTestArr.Find(Function(o As LogByTestOption) o.TestKey = destKey)
                If lgbtdest IsNot Nothing Then
                    lgbtdest.LogPlots = lgbt.LogPlots
                    lgbtdest.LogRawData = lgbt.LogRawData
                End If
            End If
            ' Saves immediately, so the copied rows are written to the database even when the
            ' caller does nothing further.
            StoreParameters()
        Catch ex As Exception
            ExceptionHandler("copyTest: ", ex, Options.ErrModID)
        End Try
    End Sub

    Public Property NormalizeByTesterSN As Boolean
        Get
            Return _NormalizeByTesterSN
        End Get
        Set(ByVal value As Boolean)
            ' NormParams is reloaded only when the value actually changes; setting the same value
            ' does nothing further.
            Dim Oldvalue As Boolean = _NormalizeByTesterSN
            _NormalizeByTesterSN = value
            If Oldvalue <> value Then
                NormParams.RestoreParameters()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns a Option form if one does not exist one is created.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property TestForm As frmOptions
        Get
            ' Creates the form lazily and again after it has been disposed, so callers get a
            ' usable form whether or not the user closed the previous one.
            If ofrmOptions Is Nothing OrElse ofrmOptions.IsDisposed Then ofrmOptions = New frmOptions
            Return ofrmOptions
        End Get
    End Property
    Public Property FailureThreshFlag() As Boolean
        Get
            Return _FailureThreshFlag
        End Get
        Set(ByVal value As Boolean)
            ' With consecutive-failure checking disabled, assignments are ignored and the flag
            ' keeps its value.
            If EnabConsecutiveFailure Then
                ' The message is shown only on the change from False to True, so repeated True
                ' assignments while the threshold is already reached do not show it again.
                If (value = True) And (_FailureThreshFlag = False) Then
                    gUserMsgBox(ConsecutiveFailureMsg)
                End If
                _FailureThreshFlag = value
            End If
        End Set
    End Property

    Public Property LogStatistics() As Boolean
        Get
            Return _LogStatistics
        End Get
        Set(ByVal value As Boolean)
            _LogStatistics = value
            RaiseEvent DataLoggingChanged()
        End Set
    End Property

    Public Property LogRawResults() As Boolean
        Get
            Return _LogRawResults
        End Get
        Set(ByVal value As Boolean)
            _LogRawResults = value
            RaiseEvent DataLoggingChanged()
        End Set
    End Property

    Public Property LogRawData() As Boolean
        Get
            Return _LogRawData
        End Get
        Set(ByVal value As Boolean)
            _LogRawData = value
            RaiseEvent DataLoggingChanged()
        End Set
    End Property

    Public Property LogTransferRawData() As Boolean
        Get
            Return _LogTransferRawData
        End Get
        Set(ByVal value As Boolean)
            _LogTransferRawData = value
            RaiseEvent DataLoggingChanged()
        End Set
    End Property

    Public Property LogIndividualInProduction() As Boolean
        Get
            ' Returns the value by assigning to the property name, which is the same as Return in
            ' this getter.
            LogIndividualInProduction = _LogIndividualInProduction
        End Get
        Set(ByVal value As Boolean)
            _LogIndividualInProduction = value
            RaiseEvent DataLoggingChanged()
        End Set
    End Property

    Public Property LogPlots() As Boolean
        Get
            Return _LogPlots
        End Get
        Set(ByVal value As Boolean)
            _LogPlots = value
            RaiseEvent DataLoggingChanged()
        End Set
    End Property

    ''' <summary>
    ''' Resizes hdSelect to the current head count and fills rows from the Heads table, or with
    ''' defaults, then fixes duplicate labels and orders and saves all settings.
    ''' </summary>
    Sub RedimHdSelectList()
        Dim DBCMDptr As OleDbCommand
        Dim DBRDPTR As OleDbDataReader

        Dim tH, tR As Short
        ' Taken before the resize, so rows that existed before keep their enable, label and order
        ' values and only rows at or beyond this count take them from the database.
        Dim currentRowCount As Integer = hdSelect.Table.Rows.Count
        tR = SysParams.NumberOfHeads
        hdSelect.xReDim(0, tR - 1, 0, hdSelect.Upperbound(2))
        ' With no database the table is resized but not filled or saved.
        If ldbPTR Is Nothing Then Return
        Try
            DBCMDptr = New OleDbCommand("SELECT * FROM Heads ORDER BY Ch", ldbPTR)
            ldbPTR.Open()
            DBRDPTR = DBCMDptr.ExecuteReader()

            ' At most 32 rows are read from the database; head rows past 32 are filled by the
            ' default loop below.
            If tR > 32 Then tR = 32
            tH = 0
            If DBRDPTR.HasRows Then
                Do While DBRDPTR.Read And (tH < tR)
                    ' Each head read here gets a dual-channel value of tH Mod 2, for example head
                    ' 3 gets 1 and head 4 gets 0, whatever the tooling feature says.
                    hdSelect.Item(tH, HDSelEnum.HDNum) = tH
                    'to check the checkboxes to allow all the heads to be used in any slot position.
                    hdSelect.Item(tH, HDSelEnum.HDDualChanCapable) = tH Mod 2
                    hdSelect.Item(tH, HDSelEnum.HDChanNum) = tH Mod 2

                    If tH >= currentRowCount Then
                        hdSelect.Item(tH, HDSelEnum.hdenablenew) = DBRDPTR("Enable")
                        hdSelect.Item(tH, HDSelEnum.HDLabelNew) = DBRDPTR("Name")
                        hdSelect.Item(tH, HDSelEnum.HDDispOrder) = DBRDPTR("DisplayOrder")
                    End If
                    tH += 1

                Loop
                DBRDPTR.Close()
            End If
            ' Fills every remaining row up to the table's upper bound with defaults; for example
            ' with 4 heads and 2 database rows, rows 2 and 3 get labels Hd2 and Hd3 and display
            ' orders 2 and 3.
            Do While tH <= hdSelect.Upperbound(1)
                hdSelect.Item(tH, HDSelEnum.HDNum) = tH
                hdSelect.Item(tH, HDSelEnum.hdenablenew) = True
                hdSelect.Item(tH, HDSelEnum.HDLabelNew) = "Hd" & tH.ToString
                hdSelect.Item(tH, HDSelEnum.HDDispOrder) = tH
                ' Only here does the dual-channel tooling feature decide the channel columns;
                ' without it both are 0.
                If TConfig.Feat.DualChannelTooling Then
                    hdSelect.Item(tH, HDSelEnum.HDDualChanCapable) = tH Mod 2
                    hdSelect.Item(tH, HDSelEnum.HDChanNum) = tH Mod 2
                Else
                    hdSelect.Item(tH, HDSelEnum.HDDualChanCapable) = 0
                    hdSelect.Item(tH, HDSelEnum.HDChanNum) = 0
                End If
                tH += 1
            Loop
            ' Repairs duplicate labels and display orders before the data is saved.
            EnsureHdSelectLabelisunique()
        Catch ex As Exception

            ExceptionHandler("RedimHdSelectList ", ex, Options.ErrModID)
        Finally
            ' StoreParameters runs in the Finally block, so the resized table is saved even after
            ' an exception in the read.
            If ldbPTR.State <> ConnectionState.Closed Then ldbPTR.Close()
            StoreParameters()
        End Try
        Return
    End Sub

    '*******************************************************
    Public Sub RestoreParameters()
        ' Loads every setting from the database in independent stages (Options row, heads, log
        ' grid, per-test flags), each in its own Try, so a failure in one stage is reported and
        ' the later stages still run.
        Dim tI As Short
        Dim Testname As String = ""
        Dim TestSetup As Short
        Dim tLabel As New List(Of LogGridItem)
        ' Without a database nothing is loaded and the in-memory defaults stay.
        If ldbPTR Is Nothing Then Return
        Try
            ldbPTR.Open()
            Try
                Dim DBCMDptr As OleDbCommand = New OleDbCommand("SELECT * FROM Options", ldbPTR)

                Dim DBRDPTR As OleDbDataReader = DBCMDptr.ExecuteReader()
                ' An empty Options table gets one default row, and the query runs again so the
                ' Read below finds a row.
                If Not DBRDPTR.HasRows Then

                    Call New OleDbCommand("INSERT INTO [Options] (LogStatistics) VALUES (false)", ldbPTR).ExecuteNonQuery()
                    DBRDPTR.Close()
                    DBRDPTR = DBCMDptr.ExecuteReader()
                End If
                If DBRDPTR.Read Then

                    PromptUserForPartId = DBRDPTR("PromptPartID")
                    _LogStatistics = DBRDPTR("LogStatistics")
                    _LogRawData = DBRDPTR("LogRawData")

                    _LogTransferRawData = DBRDPTR("LogTransferRawData")

                    _LogPlots = DBRDPTR("LogPlots")
                    AutoCreateLogFile = DBRDPTR("AutoCreateLogFile")
                    ' The stored file name is used only when the name is not generated
                    ' automatically.
                    If AutoCreateLogFile = False Then LogFileName = DBRDPTR("LogFileName")
                    _LogRawResults = DBRDPTR("LogData")

                    StatAvg = DBRDPTR("StatAvg")
                    StatMin = DBRDPTR("StatMin")
                    StatMax = DBRDPTR("StatMax")
                    StatRange = DBRDPTR("StatRange")
                    StatStd = DBRDPTR("StatStd")
                    StatCov = DBRDPTR("StatCov")
                    StatCod = DBRDPTR("StatCod")


                    PromptLogin = DBRDPTR("PromptLogin")
                    AutoClearResults = DBRDPTR("AutoClearResults")
                    LoginPassword = DBRDPTR("LoginPassword")
                    Grading = DBRDPTR("Grading")
                    LogFileType = DBRDPTR("LogFileType")

                    SetFromNullableDB(LogFileExtension, DBRDPTR("LogFileExtension"))
                    EncloseHeadersInQuotes = DBRDPTR("EncloseHeadersInQuotes")
                    KeepPartIDVisible = DBRDPTR("KeepPartIDVisible")
                    SetFromNullableDB(PartIDVerifyString, DBRDPTR("PartIDVerify"))

                    Normalization = DBRDPTR("Normalization")
                    ' Backing fields are set directly here and elsewhere in this block so that
                    ' loading does not raise DataLoggingChanged.
                    _LogIndividualInProduction = DBRDPTR("LogIndividualInProduction")
                    SelectLoggedResults = DBRDPTR("SelectLogResults")
                    ClearPartID = DBRDPTR("ClearPartID")

                    ' Column 0 labels are set in code and only column 1 comes from the database.
                    Cartridges.Item(0, 0) = "Near"
                    Cartridges.Item(0, 1) = DBRDPTR("NearCart")
                    Cartridges.Item(1, 0) = "Far"
                    Cartridges.Item(1, 1) = DBRDPTR("FarCart")

                    ProductionHotKey1 = DBRDPTR("ProductionHotKey1")
                    ProductionHotKey2 = DBRDPTR("ProductionHotKey2")

                    ConsecutiveFailureThresh = DBRDPTR("ConsecutiveFailureThresh")
                    SetFromNullableDB(ConsecutiveFailureMsg, DBRDPTR("ConsecutiveFailureMsg"))
                    EnabAutoLoadSetup = DBRDPTR("EnabAutoLoadSetup")
                    EnabConsecutiveFailure = DBRDPTR("EnabConsecutiveFailure")
                    PartIDAllCaps = DBRDPTR("PartIDAllCaps")
                    HdSelProductionAvail = DBRDPTR("HdSelProductionAvail")
                    HdSelByPartID = DBRDPTR("HdSelByPartID")
                    UseDefaultInfoParamLogging = DBRDPTR("UseDefaultInfoParamLogging")
                    UseDefaultSummaryLogging = DBRDPTR("UseDefaultSummaryLogging")
                    UseDefaultSystemLogging = DBRDPTR("UseDefaultSystemLogging")
                    ' Writing the backing field skips the NormParams reload that the property
                    ' setter would do.
                    _NormalizeByTesterSN = DBRDPTR("NormalizeByTesterSN")
                    AdaptiveParameters = DBRDPTR("Adaptiveparameters")
                    AdaptiveEngReuseExisting = DBRDPTR("AdaptiveEngReuseExisting")
                    MiscOptions = DBRDPTR("MiscOptions")
                    SecondTestSite = DBRDPTR("AlternativeTestSite")
                    OperatorLoginPassword = DBRDPTR("OperatorPassword")
                    ' A "*" extension on a non-CSV log type is replaced by a real extension, and
                    ' for Excel types the old extension is cut from the stored name.
                    If (LogFileType <> eFileType.eCommaSeparated) And (LogFileExtension = "*") Then
                        Select Case LogFileType
                            Case eFileType.eExcelOldFormat
                                LogFileExtension = "XLS"
                                ' Cuts the last four characters, for example "D:\run.xls" becomes
                                ' "D:\run"; the XLSX case cuts five, so "D:\run.xlsx" also becomes
                                ' "D:\run".
                                If LogFileName.Length > 3 Then LogFileName = LogFileName.Substring(0, LogFileName.Length - 4)

                            Case eFileType.eExcelNewFormat
                                LogFileExtension = "XLSX"
                                If LogFileName.Length > 4 Then LogFileName = LogFileName.Substring(0, LogFileName.Length - 5)

                            Case Else
                                LogFileExtension = "CSV"
                        End Select
                    End If
                    ' The four file-name parts and four login fields are read by index 0 to 3 from
                    ' columns numbered 1 to 4.
                    For tI = 0 To 3
                        AutoLogFileName(tI) = DBRDPTR("LogFileNameItem" & CStr(tI + 1))
                    Next
                    For tI = 0 To 3
                        LoginFieldNames(tI).LogInField = DBRDPTR("LoginFieldName" & CStr(tI + 1))
                        LoginFieldNames(tI).Required = DBRDPTR("LoginFieldRequired" & CStr(tI + 1))
                        LoginFieldNames(tI).Enabled = DBRDPTR("LoginFieldEnabled" & CStr(tI + 1))
                    Next
                End If
                DBRDPTR.Close()
            Catch ex As Exception
                ExceptionHandler("RestoreParameters:Params", ex, Options.ErrModID)
            End Try
            Try
                Dim DBCMDptr As OleDbCommand = New OleDbCommand("SELECT * FROM Heads ORDER BY Ch", ldbPTR)

                Dim DBRDPTR As OleDbDataReader = DBCMDptr.ExecuteReader()
                ' The reader is opened either way, but hdSelect is rebuilt only when restores are
                ' allowed.
                If DisableHdSelectRestore = False Then
                    hdSelect.xReDim(0, SysParams.NumberOfHeads - 1, 0, hdSelect.Upperbound(2))
                    Dim tIR As Short
                    tIR = SysParams.NumberOfHeads
                    ' Only the first 32 heads are matched against database rows; heads beyond 32
                    ' are handled by the loop that follows.
                    If tIR > 32 Then tIR = 32
                    tI = 0
                    Dim hasRow As Boolean = DBRDPTR.Read()

                    For tI = 0 To CShort(tIR - 1)
                        hdSelect.Item(tI, HDSelEnum.HDNum) = tI

                        ' Rows come in Ch order and are matched to heads by position: with rows
                        ' for Ch 0 and 2, head 0 takes row 0, head 1 gets the default label "Hd 1"
                        ' because the next row's Ch is 2, and head 2 takes that row.
                        If hasRow AndAlso DBRDPTR("Ch") = tI Then
                            hdSelect.Item(tI, HDSelEnum.hdenablenew) = (DBRDPTR("Enable"))

                            hdSelect.Item(tI, HDSelEnum.HDLabelNew) = (DBRDPTR("Name"))

                            hdSelect.Item(tI, HDSelEnum.HDDispOrder) = (DBRDPTR("DisplayOrder"))
                            hasRow = DBRDPTR.Read()
                        Else
                            hdSelect.Item(tI, HDSelEnum.hdenablenew) = True
                            hdSelect.Item(tI, HDSelEnum.HDLabelNew) = "Hd " & CStr(tI)
                            hdSelect.Item(tI, HDSelEnum.HDDispOrder) = tI
                        End If
                    Next
                    ' Heads past the 32-row limit get defaults only where their label is still
                    ' empty, so values already in the table are kept.
                    For tI = tIR To CShort(SysParams.NumberOfHeads - 1)
                        If hdSelect.Item(tI, HDSelEnum.HDLabelNew) = "" Then
                            hdSelect.Item(tI, HDSelEnum.HDNum) = CStr(tI)
                            hdSelect.Item(tI, HDSelEnum.hdenablenew) = True
                            hdSelect.Item(tI, HDSelEnum.HDLabelNew) = "Hd " & CStr(tI)
                            hdSelect.Item(tI, HDSelEnum.HDDispOrder) = tI
                        End If
                    Next
                    EnsureHdSelectLabelisunique()
                End If
            Catch ex As Exception
                ExceptionHandler("Restoreparameters:Heads ", ex, Options.ErrModID)
            Finally
                ' Designators are resized in Finally, so this happens even when the heads stage
                ' fails or is skipped.
                DesigParams.RedimDesignators()
            End Try
            Try
                ' Sorting by placement then SortIndex rebuilds each list in the order
                ' StoreParameters wrote it.
                Dim DBCMDptr As OleDbCommand = New OleDbCommand("SELECT * FROM LogResults ORDER BY LogFilePlacement,SortIndex", ldbPTR)

                Dim DBRDPTR As OleDbDataReader = DBCMDptr.ExecuteReader()
                tLabel.Clear()
                ' Slot 0 of logFileFormatAr is Nothing and is skipped; the other lists are emptied
                ' before refilling.
                For Each lgl As List(Of LogGridItem) In logFileFormatAr
                    If lgl IsNot Nothing Then lgl.Clear()
                Next
                Do While DBRDPTR.Read
                    Dim tLGI As New LogGridItem
                    Dim LogFilePlacement As eLogFilePlacement = DBRDPTR("LogFilePlacement")
                    Testname = DBRDPTR("Test")
                    TestSetup = DBRDPTR("TestSetup")
                    ' A non-zero placement names the target list directly; zero marks rows without
                    ' a placement, which are routed by test name.
                    If LogFilePlacement <> eLogFilePlacement.eunknown Then
                        ' Head and static rows store a test ID and setup number, turned back into
                        ' the test key here; if the test is not found the key stays empty.
                        If LogFilePlacement = eLogFilePlacement.eStat Or LogFilePlacement = eLogFilePlacement.eHd Then
                            Dim tT As TestShell
                            tT = Quasi.TestObj(Testname, TestSetup)
                            If tT IsNot Nothing Then tLGI.TestKey = tT.Key
                        Else
                            tLGI.TestKey = Testname
                        End If
                        ' The placement value is used directly as the array index, for example 3
                        ' selects LogFileFormatHead.
                        logFileFormatAr(LogFilePlacement).Add(tLGI)

                    Else
                        ' Rows without a placement go to the Info, System or Summary list by name,
                        ' and all other test rows are gathered in tLabel for SplitByResultType.
                        If Testname = "Info" OrElse Testname = "Grading" Then
                            tLGI.TestKey = Testname

                            LogFileFormatInfo.Add(tLGI)


                        ElseIf Testname = "System" Then
                            tLGI.TestKey = Testname

                            LogFileFormatSystem.Add(tLGI)


                        ElseIf Testname = "Summary" Then
                            tLGI.TestKey = Testname

                            LogFileFormatSummary.Add(tLGI)
                        Else
                            Dim tT As TestShell
                            tT = Quasi.TestObj(Testname, TestSetup)
                            If tT IsNot Nothing Then
                                tLGI.TestKey = tT.Key
                                tLabel.Add(tLGI)
                            ElseIf Testname <> "" Then
                                tLabel.Add(tLGI)

                            End If
                        End If
                    End If
                    ' The item was added to its list before these fields are set; because the list
                    ' holds a reference, the values below still appear in the list.
                    If Not IsDBNull(DBRDPTR("Result")) Then tLGI.Result = DBRDPTR("Result")
                    ' The Stat column is stored as a name and converted to its column index
                    ' through ResultNet.
                    tLGI.Stat = ResultNet.GetStatColumnIDXbyName(DBRDPTR("Stat"))
                    tLGI.Enable = DBRDPTR("Enable")
                    If Not IsDBNull(DBRDPTR("Label")) Then tLGI.Label = DBRDPTR("Label")
                    If Not IsDBNull(DBRDPTR("Format")) Then tLGI.eFormat = DBRDPTR("Format")
                    tLGI.Quotes = DBRDPTR("Quotes")
                Loop
                DBRDPTR.Close()
            Catch ex As Exception
                ExceptionHandler("RestoreParameters:logging", ex, Options.ErrModID)

            End Try
            ' Runs after the reader is closed, even when the logging stage failed, and places the
            ' gathered rows into the head and static lists.
            SplitByResultType(tLabel)
            ' Marks each head and static row's Exists flag against the tests loaded now.
            ValidateLogFileFormatGrids()
            Try

                Dim DBCMDptr As OleDbCommand = New OleDbCommand("SELECT * FROM LogByTest", ldbPTR)
                Dim DBRDPTR As OleDbDataReader = DBCMDptr.ExecuteReader
                Dim RT As TestShell
                LogByTestArr.Clear()
                Do While DBRDPTR.Read
                    Testname = DBRDPTR("Test")
                    TestSetup = DBRDPTR("TestSetup")
                    ' Rows with an empty test name or a setup of zero or less are skipped without
                    ' a lookup.
                    If (Testname <> "") And (TestSetup > 0) Then RT = Quasi.TestObj(Testname, TestSetup) Else RT = Nothing
                    If RT IsNot Nothing Then
                        Dim lbto As New LogByTestOption
                        lbto.TestKey = RT.Key
                        lbto.LogRawData = DBRDPTR("LogRawData")
                        lbto.LogPlots = DBRDPTR("LogPlots")
                        LogByTestArr.Add(lbto)

                    End If
                Loop
                DBRDPTR.Close()
                'make sure we log all tl tests
                For Each RT In Quasi.TestListLegacy.Values
                    If RT.Setup > 0 Then
                        Dim lbto As LogByTestOption = Nothing
                        If LogByTestArr.Count > 0 Then lbto = LogByTestArr.Find(Function(o As LogByTestOption) o.TestKey = RT.Key)
                        If lbto Is Nothing Then
                            lbto = New LogByTestOption With {.TestKey = RT.Key}
                            LogByTestArr.Add(lbto)
                        End If
                    End If
                Next
                ' The list is reordered by test ID and user name after loading.
                LogByTestArrSort()
            Catch ex As Exception
                ExceptionHandler("RestoreParameter:logByTest", ex, Options.ErrModID)
            End Try
        Catch ex As Exception

            ExceptionHandler("RestoreParameters", ex, Options.ErrModID)
            Exit Sub
        Finally
            ' Closes the connection whatever happened above, including after the outer handler
            ' reports an error.
            If ldbPTR.State <> ConnectionState.Closed Then ldbPTR.Close()

        End Try

    End Sub


    ''' <summary>
    ''' Replaces the stored settings with the in-memory ones: the Options row, one Heads row per
    ''' head up to 32, every log grid row and the per-test flags, each stage in its own Try.
    ''' </summary>
    Public Sub StoreParameters()
        Dim Resultname As String = ""
        Dim RID, TS As Short
        Dim R As TestShell
        If ldbPTR Is Nothing Then Return
        Try
            ldbPTR.Open()
            Try
                ' Deleting first and then inserting a single row leaves exactly one Options row,
                ' which RestoreParameters reads with one Read.
                Dim DBCMDptr As OleDbCommand = New OleDbCommand("DELETE * FROM Options", ldbPTR)
                DBCMDptr.ExecuteNonQuery()
                Dim DBDAdapter As OleDbDataAdapter
                Dim DBCMDBuilder As OleDbCommandBuilder
                Dim DBDTable As DataTable

                DBDAdapter = New OleDbDataAdapter("SELECT * FROM Options", ldbPTR)
                DBCMDBuilder = New OleDbCommandBuilder(DBDAdapter)
                DBCMDBuilder.QuotePrefix = "["
                DBCMDBuilder.QuoteSuffix = "]"
                DBDTable = New DataTable
                DBDAdapter.InsertCommand = DBCMDBuilder.GetInsertCommand
                DBDAdapter.Fill(DBDTable)

                ' After the delete the fill finds no rows, so a default row is inserted and
                ' fetched to give Rows(0) to write into.
                If DBDTable.Rows.Count = 0 Then

                    Call New OleDbCommand("INSERT INTO [Options] (LogStatistics) VALUES (false)", ldbPTR).ExecuteNonQuery()
                    DBDAdapter.Fill(DBDTable)
                End If

                DBDTable.Rows(0).Item("PromptPartID") = PromptUserForPartId
                DBDTable.Rows(0).Item("LogStatistics") = _LogStatistics
                DBDTable.Rows(0).Item("LogRawData") = _LogRawData
                DBDTable.Rows(0).Item("LogTransferRawData") = _LogTransferRawData
                DBDTable.Rows(0).Item("LogPlots") = _LogPlots
                DBDTable.Rows(0).Item("LogFileName") = LogFileName
                DBDTable.Rows(0).Item("LogData") = _LogRawResults
                DBDTable.Rows(0).Item("StatAvg") = StatAvg
                DBDTable.Rows(0).Item("StatMin") = StatMin
                DBDTable.Rows(0).Item("StatMax") = StatMax
                DBDTable.Rows(0).Item("StatRange") = StatRange
                DBDTable.Rows(0).Item("StatStd") = StatStd
                DBDTable.Rows(0).Item("StatCov") = StatCov
                DBDTable.Rows(0).Item("StatCod") = StatCod
                DBDTable.Rows(0).Item("PromptLogin") = PromptLogin
                DBDTable.Rows(0).Item("AutoClearResults") = AutoClearResults
                DBDTable.Rows(0).Item("LoginPassword") = LoginPassword
                DBDTable.Rows(0).Item("Grading") = Grading
                DBDTable.Rows(0).Item("LogFileType") = LogFileType
                DBDTable.Rows(0).Item("KeepPartIDVisible") = KeepPartIDVisible
                DBDTable.Rows(0).Item("PartIDVerify") = PartIDVerifyString
                DBDTable.Rows(0).Item("Normalization") = Normalization

                DBDTable.Rows(0).Item("NearCart") = Cartridges.Item(0, 1)
                DBDTable.Rows(0).Item("FarCart") = Cartridges.Item(1, 1)
                DBDTable.Rows(0).Item("LogIndividualInProduction") = _LogIndividualInProduction
                DBDTable.Rows(0).Item("SelectLogResults") = SelectLoggedResults
                DBDTable.Rows(0).Item("ClearPartID") = ClearPartID
                DBDTable.Rows(0).Item("ProductionHotKey1") = ProductionHotKey1
                DBDTable.Rows(0).Item("ProductionHotKey2") = ProductionHotKey2
                DBDTable.Rows(0).Item("ConsecutiveFailureThresh") = ConsecutiveFailureThresh
                DBDTable.Rows(0).Item("ConsecutiveFailureMsg") = ConsecutiveFailureMsg
                DBDTable.Rows(0).Item("EnabAutoLoadSetup") = EnabAutoLoadSetup
                DBDTable.Rows(0).Item("EnabConsecutiveFailure") = EnabConsecutiveFailure
                DBDTable.Rows(0).Item("AutoCreateLogFile") = AutoCreateLogFile
                DBDTable.Rows(0).Item("PartIDAllCaps") = PartIDAllCaps
                DBDTable.Rows(0).Item("HdSelProductionAvail") = HdSelProductionAvail
                DBDTable.Rows(0).Item("HdSelByPartID") = HdSelByPartID
                DBDTable.Rows(0).Item("UseDefaultInfoParamLogging") = UseDefaultInfoParamLogging
                DBDTable.Rows(0).Item("UseDefaultSummaryLogging") = UseDefaultSummaryLogging
                DBDTable.Rows(0).Item("UseDefaultSystemLogging") = UseDefaultSystemLogging
                DBDTable.Rows(0).Item("EncloseHeadersInQuotes") = EncloseHeadersInQuotes
                DBDTable.Rows(0).Item("LogFileExtension") = LogFileExtension
                DBDTable.Rows(0).Item("NormalizeByTesterSN") = _NormalizeByTesterSN
                DBDTable.Rows(0).Item("AdaptiveParameters") = AdaptiveParameters
                DBDTable.Rows(0).Item("MiscOptions") = MiscOptions
                DBDTable.Rows(0).Item("AlternativeTestSite") = SecondTestSite
                DBDTable.Rows(0).Item("AdaptiveEngReuseExisting") = AdaptiveEngReuseExisting
                DBDTable.Rows(0).Item("OperatorPassword") = OperatorLoginPassword
                For tI As Short = 0 To 3
                    DBDTable.Rows(0).Item("LogFileNameItem" & CStr(tI + 1)) = AutoLogFileName(tI)
                Next
                For tI As Short = 0 To 3
                    DBDTable.Rows(0).Item("LoginFieldName" & CStr(tI + 1)) = LoginFieldNames(tI).LogInField
                    DBDTable.Rows(0).Item("LoginFieldRequired" & CStr(tI + 1)) = LoginFieldNames(tI).Required
                    DBDTable.Rows(0).Item("LoginFieldEnabled" & CStr(tI + 1)) = LoginFieldNames(tI).Enabled
                Next

                ' The adapter writes the changed row back using the commands built from its
                ' SELECT.
                DBDAdapter.Update(DBDTable)
            Catch ex As Exception

                ExceptionHandler("StoreParameters:Params ", ex, Options.ErrModID)
            End Try
            Try
                ' All head rows are deleted and reinserted, so heads beyond the current count
                ' disappear from the table.
                Dim DBCMDptr As OleDbCommand = New OleDbCommand("DELETE * FROM Heads", ldbPTR)
                Dim DBCMDUpdate As OleDbCommand = New OleDbCommand("", ldbPTR)
                DBCMDptr.ExecuteNonQuery()
                Dim tR As Short
                tR = SysParams.NumberOfHeads
                If tR > 32 Then tR = 32

                ' Ch is the row index, which RestoreParameters matches back to the head by
                ' position.
                For RID = 0 To tR - 1
                    DBCMDUpdate.CommandText = "INSERT INTO Heads (Ch,Enable,Name,DisplayOrder) VALUES (" & CStr(RID) & ",?,?,?)"
                    DBCMDUpdate.Parameters.Clear()
                    DBCMDUpdate.Parameters.AddWithValue("@Enable", hdSelect.Item(RID, HDSelEnum.hdenablenew))
                    ' A null label is stored as an empty string.
                    DBCMDUpdate.Parameters.AddWithValue("@Name", If(hdSelect.Item(RID, HDSelEnum.HDLabelNew), ""))
                    DBCMDUpdate.Parameters.AddWithValue("@DisplayOrder", hdSelect.Item(RID, HDSelEnum.HDDispOrder))
                    DBCMDUpdate.ExecuteNonQuery()
                Next
            Catch ex As Exception

                ExceptionHandler("StoreParameters:Heads", ex, Options.ErrModID)
            End Try
            Try
                Dim DBCMDptr As OleDbCommand = New OleDbCommand("DELETE * FROM LogResults", ldbPTR)
                Dim DBCMDUpdate As OleDbCommand = New OleDbCommand("", ldbPTR)
                DBCMDptr.ExecuteNonQuery()
                ' SortIndex keeps counting across all lists rather than restarting per list, and
                ' RestoreParameters sorts by placement first, so each list's order is kept.
                Dim tLFP As Integer = 0
                ' Starts at 1 because slot 0 of logFileFormatAr is Nothing; the index is stored as
                ' LogFilePlacement.
                For tI As Integer = 1 To UBound(logFileFormatAr, 1)

                    For RID = 0 To CShort(logFileFormatAr(tI).Count - 1)
                        Dim LGI As LogGridItem = logFileFormatAr(tI).Item(RID)
                        ' Head and static rows are stored as test ID plus setup so they can be
                        ' resolved again after keys change; a key missing from the test list is
                        ' stored as an empty name with setup -1.
                        If (tI = eLogFilePlacement.eStat Or tI = eLogFilePlacement.eHd) Then
                            If Quasi.TestListLegacy.ContainsKey(LGI.TestKey) Then

                                R = Quasi.TestListLegacy(LGI.TestKey)
                                Resultname = R.TestID
                                TS = R.Setup
                            Else
                                Resultname = ""
                                TS = -1
                            End If
                        Else
                            ' System, Info and Summary rows store their TestKey text, such as
                            ' "System", with setup -1.
                            Resultname = LGI.TestKey
                            TS = -1
                        End If
                        ' Setup, Enable, Quotes, placement and sort index are written into the SQL
                        ' text, while the string fields go through the positional ? parameters in
                        ' the order Test, Result, Label, Stat, Format.
                        DBCMDUpdate.CommandText = "INSERT INTO LogResults (Test,TestSetup,Result,Label,Stat,Enable,Format,Quotes,LogFilePlacement,SortIndex) VALUES (?, " & TS & ", ?, ?, ?, " & LGI.Enable & ", ?, " & LGI.Quotes & ", " & CStr(tI) & ", " & CStr(tLFP) & ")"
                        DBCMDUpdate.Parameters.Clear()
                        DBCMDUpdate.Parameters.AddWithValue("@Test", If(Resultname, ""))
                        DBCMDUpdate.Parameters.AddWithValue("@Result", If(LGI.Result, ""))
                        DBCMDUpdate.Parameters.AddWithValue("@Label", If(LGI.Label, ""))
                        DBCMDUpdate.Parameters.AddWithValue("@Stat", If(ResultNet.GetStatColumnNameByIDX(LGI.Stat), ""))
                        DBCMDUpdate.Parameters.AddWithValue("@Format", If(LGI.eFormat, ""))
                        DBCMDUpdate.ExecuteNonQuery()
                        tLFP += 1
                    Next
                Next


                DBCMDptr = New OleDbCommand("DELETE * FROM LogByTest", ldbPTR)
                DBCMDUpdate = New OleDbCommand("", ldbPTR)
                DBCMDptr.ExecuteNonQuery()


                For RID = 0 To CShort(LogByTestArr.Count - 1)
                    ' Entries whose test is no longer in the test list are not saved.
                    If Quasi.TestListLegacy.ContainsKey(LogByTestArr(RID).TestKey) Then
                        R = Quasi.TestListLegacy(LogByTestArr(RID).TestKey)
                        If R IsNot Nothing Then
                            Resultname = R.TestID
                            TS = R.Setup
                            DBCMDUpdate.CommandText = "INSERT INTO LogByTest (Test,TestSetup,LogPlots,LogRawData) VALUES (?, " & TS & ", " & LogByTestArr(RID).LogPlots & ", " & LogByTestArr(RID).LogRawData & ")"
                            DBCMDUpdate.Parameters.Clear()
                            DBCMDUpdate.Parameters.AddWithValue("@Test", If(Resultname, ""))
                            DBCMDUpdate.ExecuteNonQuery()
                        End If
                    End If
                Next
            Catch ex As Exception
                ExceptionHandler("StoreParameters:Logging ", ex, Options.ErrModID)

            End Try
        Catch ex As Exception

            ExceptionHandler("StoreParameters", ex, Options.ErrModID)
        Finally
            If ldbPTR.State <> ConnectionState.Closed Then ldbPTR.Close()


        End Try

    End Sub
    '*******************************************************
    '*******************************************************
    Public Function StatEnabled(ByRef StatIDX As Short) As Boolean
        ' Maps a statistic index to its flag: 1 Avg, 2 Max, 3 Min, 4 Range, 5 Std, 6 Cov, 7 Cod;
        ' any other index returns False.
        Select Case StatIDX
            Case 1
                Return StatAvg
            Case 3
                Return StatMin
            Case 2
                Return StatMax
            Case 4
                Return StatRange
            Case 6
                Return StatCov
            Case 7
                Return StatCod
            Case 5
                Return StatStd
            Case Else
                Return False
        End Select
    End Function
    '*******************************************************

    Public Sub New()

        ' Binding the WithEvents field here connects the two test-event handlers for the life of
        ' this object.
        QuasiEvents = Quasi

        PromptUserForPartId = False
        _LogStatistics = False
        _LogRawData = False
        _LogPlots = False
        LogFileName = ""

        StatAvg = True
        StatMin = True
        StatMax = True
        StatRange = True
        StatStd = True
        StatCov = True
        StatCod = True

        Grading = False
        PartIDVerifyString = ""
        hdSelect = New clsXarrayShell
        With hdSelect.Table.Columns
            .Add("Ch", GetType(Short))
            ' Each default is set by column index right after the Add, which relies on the columns
            ' being added in HDSelEnum order.
            .Item(HDSelEnum.HDNum).DefaultValue = 0
            .Add("Enable", GetType(Boolean))
            .Item(HDSelEnum.hdenablenew).DefaultValue = True
            .Add("Label", GetType(String))
            .Item(HDSelEnum.HDLabelNew).DefaultValue = ""
            .Add("DispOrder", GetType(Short))
            .Item(HDSelEnum.HDDispOrder).DefaultValue = 0
            .Add("DualChan", GetType(Boolean))
            .Item(HDSelEnum.HDDualChanCapable).DefaultValue = False
            .Add("Channel", GetType(Byte))
            .Item(HDSelEnum.HDChanNum).DefaultValue = 0
        End With
        ' Starts with one head row so the table is not empty before the first restore.
        hdSelect.Table.Rows.Add(0, True, "0", 0, True, 0)

        Cartridges = New clsXarrayShell
        With Cartridges.Table.Columns
            .Add("Cart", GetType(String))
            .Item(0).DefaultValue = ""
            .Add("Label", GetType(String))
            .Item(1).DefaultValue = ""
            .Add("Detected", GetType(Boolean))
        End With

        ' RestoreParameters and StoreParameters read and write column 1 of these two rows.
        Cartridges.Table.Rows.Add({"Near", "Near", False})
        Cartridges.Table.Rows.Add({"Far", "Far", False})

        ProductionHotKeysNet.Clear()
        ProductionHotKeysNet.Add(New ProdKey With {.KeyName = "None", .KeyCode = Windows.Forms.Keys.None})
        ProductionHotKeysNet.Add(New ProdKey With {.KeyName = "Space", .KeyCode = Windows.Forms.Keys.Space})
        ProductionHotKeysNet.Add(New ProdKey With {.KeyName = "F1", .KeyCode = Windows.Forms.Keys.F1})
        ProductionHotKeysNet.Add(New ProdKey With {.KeyName = "F12", .KeyCode = Windows.Forms.Keys.F12})

        ProductionHotKey1Pressed = False
        ProductionHotKey2Pressed = False

        LogByTestArr.Clear()

        ReDim FailureCount(1)

        _FailureThreshFlag = False

        ' Four login fields are needed because the load and save code indexes 0 to 3.
        For tI As Short = 0 To 3
            LoginFieldNames.Add(New LoginField With {.LogInField = "SpecID"})
        Next
    End Sub
    '*******************************************************
    '*******************************************************
    Public Sub RedimFailures()
        ' Resets both failure counters and clears the threshold flag.
        Dim tI As Short
        ' Keeps the array at two elements (indexes 0 and 1).
        ReDim Preserve FailureCount(1)
        For tI = 0 To UBound(FailureCount)
            FailureCount(tI) = 0
        Next
        ' Goes through the property setter, so the flag is cleared only when consecutive-failure
        ' checking is enabled.
        FailureThreshFlag = False
    End Sub
    Public Property ProductionHotKey1Pressed As Boolean
    Public Property ProductionHotKey2Pressed As Boolean
    '*******************************************************
    <Runtime.InteropServices.ComVisible(False)> _
    Public Shared LogfileFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\Northwind Metrology\Logfiles"


    ''' <summary>
    ''' Runs when tests change: prunes and completes LogByTestArr, updates grid rows of a removed
    ''' test, re-sorts, and saves when grid rows changed.
    ''' </summary>
    Private Sub QuasiEvents_QuasiTestsUpdated(ByVal TestKeyRemoving As String, ByRef ModulesAffected As Object, ByRef SubTestCol As Object) Handles QuasiEvents.QuasiTestsUpdated
        Try
            Dim tI As Short

            Dim ResolutionRequired As Boolean = False
            tI = 0
            ' The index advances only when nothing is removed, so the entry that moves into a
            ' removed slot is still checked.
            Do While tI < LogByTestArr.Count
                If Quasi.TestListLegacy.ContainsKey(LogByTestArr(tI).TestKey) = False Then
                    LogByTestArr.RemoveAt(tI)
                ElseIf Quasi.TestListLegacy(LogByTestArr(tI).TestKey).Setup = 0 Then
                    LogByTestArr.RemoveAt(tI)
                Else
                    tI += 1
                End If
            Loop
            ' New tests with a positive setup get an entry with raw data and plot logging both on.
            For Each T As TestShell In Quasi.TestListLegacy.Values

                If T.Setup > 0 Then
                    Dim lbto As LogByTestOption = Nothing
                    If LogByTestArr.Count > 0 Then lbto = LogByTestArr.Find(Function(o As LogByTestOption) o.TestKey = T.Key)
                    If lbto Is Nothing Then
                        lbto = New LogByTestOption
                        lbto.TestKey = T.Key
                        lbto.LogPlots = True
                        lbto.LogRawData = True
                        LogByTestArr.Add(lbto)
                    End If
                End If
            Next
            ' ModulesAffected and SubTestCol are indexed from 1 and are paired by position, so
            ' both drop the same index.
            For tI = 1 To ModulesAffected.Count
                Select Case ModulesAffected.Item(tI)
                    Case "DATA LOGGING"
                        Dim tS As String = SubTestCol.Item(tI)
                        ModulesAffected.Remove(tI)
                        SubTestCol.Remove(tI)
                        If TestKeyRemoving <> "" Then
                            For Each li As List(Of LogGridItem) In {LogFileFormatHead, LogFileFormatStatic}

                                ' For each grid, items keyed to the removed test are passed to
                                ' ADOUtils.RemoveOrSubAllMatching with a setter that copies
                                ' TestKey and a replacement item keyed to tS, or Nothing when tS
                                ' is empty; any reported change sets ResolutionRequired.
                                ResolutionRequired = ResolutionRequired Or ADOUtils.RemoveOrSubAllMatching(li, Function(o As LogGridItem) o.TestKey = TestKeyRemoving, Sub(a As Options.LogGridItem, b As Options.LogGridItem)
                                                                                                                                                               a.TestKey = b.TestKey
                                                                                                                                                           End Sub, IIf(tS = "", Nothing, New LogGridItem With {.TestKey = tS}))
                            Next
                            Exit For
                        End If
                End Select
            Next
            Me.LogByTestArrSort()
            ' Settings are saved only when the grid helper reported a change.
            If ResolutionRequired Then Me.StoreParameters()
        Catch ex As Exception
            ExceptionHandler("QuasiTestUpdated", ex, Options.ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Adds "DATA LOGGING" to the affected modules at most once, when any head or static grid row
    ''' uses the given test key, which later leads QuasiTestsUpdated to update those rows.
    ''' </summary>
    Private Sub QuasiEvents_TestActionPending(ByVal TestKey As String, ByRef ModulesAffected As Object) Handles QuasiEvents.TestActionPending


        For Each li As List(Of LogGridItem) In {LogFileFormatHead, LogFileFormatStatic}

            For tI As Short = 0 To li.Count - 1
                If li(tI).TestKey = TestKey Then
                    ModulesAffected.Add("DATA LOGGING")
                    Exit Sub
                End If
            Next
        Next
    End Sub
    '*******************************************************
    Public Function IsTestAvailbleForRawDataLogging(ByVal TShell As TestShell) As Boolean

        Try
            ' A test with no entry, or any exception during the lookup, gives True, so logging is
            ' allowed unless an entry turns it off.
            Dim result As LogByTestOption = LogByTestArr.Find(Function(o As LogByTestOption) o.TestKey = TShell.Key)
            If result Is Nothing Then Return True
            Return result.LogRawData
        Catch ex As Exception
            Return True
        End Try
    End Function
    <Runtime.InteropServices.ComVisible(False)> _
    Public Function IsTestAvailbleForRawDataLogging(ByVal TShell As clsQSTTestNET) As Boolean
        Try
            Dim result As LogByTestOption = LogByTestArr.Find(Function(o As LogByTestOption) o.TestKey = TShell.Key)
            If result Is Nothing Then Return True
            Return result.LogRawData
        Catch ex As Exception
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Plot logging follows the same default as raw data: no entry or an exception gives True.
    ''' </summary>
    Public Function IsTestAvailbleForPlotLogging(ByVal TShell As TestShell) As Boolean

        Try
            Dim result As LogByTestOption = LogByTestArr.Find(Function(o As LogByTestOption) o.TestKey = TShell.Key)
            If result Is Nothing Then Return True
            Return result.LogPlots
        Catch ex As Exception
            Return True
        End Try
    End Function
    <Runtime.InteropServices.ComVisible(False)> _
    Public Function IsTestAvailbleForPlotLogging(ByVal TShell As clsQSTTestNET) As Boolean
        Try
            Dim result As LogByTestOption = LogByTestArr.Find(Function(o As LogByTestOption) o.TestKey = TShell.Key)
            If result Is Nothing Then Return True
            Return result.LogPlots
        Catch ex As Exception
            Return True
        End Try
    End Function
    '*******************************************************

    '*******************************************************
    Public Sub StatisticsChanged()
        RaiseEvent StatisticsChangedEvent()
    End Sub
    '*******************************************************

#Region "Migration"
    Public Sub SetDBase(ByRef DbStr As String)
        ' Connects through the ACE OLE DB provider with the given file as data source and loads
        ' all settings at once.
        Dim Builder As New OleDbConnectionStringBuilder With {.Provider = "Microsoft.ACE.OLEDB.12.0"}
        Try
            ' An empty string closes and drops the connection, after which the load and save
            ' methods do nothing.
            If DbStr = "" Then
                If ldbPTR IsNot Nothing AndAlso ldbPTR.State <> ConnectionState.Closed Then ldbPTR.Close()
                ldbPTR = Nothing
            Else
                ldbPTR = New OleDbConnection()
                Builder.DataSource = DbStr
                ldbPTR.ConnectionString = Builder.ConnectionString
                If ldbPTR IsNot Nothing Then RestoreParameters()

            End If
        Catch ex As Exception

            ExceptionHandler(ex.Source & " ", ex, Options.ErrModID)
        End Try
    End Sub
    Friend Sub ImportTest(ByRef TestID As String, ByVal dbFrom As String, ByRef TestSetupFrom As Short, ByRef dbTo As OleDbConnection, ByRef TestSetupTo As Short)
    End Sub
#End Region

    ''' <summary>
    ''' Builds a mask of the enabled statistics and returns its bitwise complement.
    ''' </summary>
    Public Function ExportStatsFromOptions() As Long
        Dim r As Long = 0
        Dim StatBit As Long = 1
        For tI As Short = 1 To 7
            ' The shift happens before the test, so statistic 1 uses bit 2 and statistic 7 uses
            ' bit 128; with only Avg enabled r is 2 and Not r is -3, so the set bits mark disabled
            ' statistics.
            StatBit = StatBit << 1
            If StatEnabled(tI) Then r = r Or StatBit
        Next
        Return Not r

    End Function


    ''' <summary>
    ''' One row of a log-file grid; TestKey is either a test key (head and static lists) or a
    ''' section name such as "System".
    ''' </summary>
    <Runtime.InteropServices.ComVisible(False)> _
     Public Class LogGridItem
        Implements ICloneable

        Public Property TestKey As String = ""
        Public Property Result As String = ""
        Public Property Label As String = ""
        ''' <summary>
        ''' A statistic index as produced by ResultNet.GetStatColumnIDXbyName.
        ''' </summary>
        Public Property Stat As Byte = 1
        ''' <summary>
        ''' unchecked is off. checked is on.
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property Enable As Boolean = False
        Public Property eFormat As String = ""
        Public Property Quotes As Boolean = False
        ''' <summary>
        ''' Not stored in the database; set by ValidateLogFileFormatGrids according to whether the
        ''' test and result or parameter can be found.
        ''' </summary>
        Public Property Exists As Boolean = False

        Public Function Clone() As Object Implements System.ICloneable.Clone
            ' A memberwise copy is enough because every property is a string or a value type.
            Return Me.MemberwiseClone()
        End Function
    End Class

    <Runtime.InteropServices.ComVisible(False)> _
    Public Class LoginField
        Public Property LogInField As String = ""
        Public Property Required As Boolean = False
        Public Property Enabled As Boolean = True

    End Class
    <Runtime.InteropServices.ComVisible(False)> _
    Public Class LogByTestOption
        ''' <summary>
        ''' Both flags default to on, matching the defaults used when an entry is missing.
        ''' </summary>
        Public Property TestKey As String = ""
        Public Property LogRawData As Boolean = True
        Public Property LogPlots As Boolean = True
        Public Function SortableName() As String
            ' Indexes the test list by TestKey, so the key must be present there; the result
            ' "TestID.UserName" is the sort key used by LogByTestArrSort.
            With Quasi.TestListLegacy(TestKey)
                Return .TestID & "." & .UserName
            End With
        End Function
    End Class
    <Runtime.InteropServices.ComVisible(False)> _
    Public Class ProdKey
        Public Property KeyCode As Short
        Public Property KeyName As String = ""
    End Class
    ''' <summary>
    ''' Pairs a sort name with an item's original index so LogByTestArrSort can reorder the list.
    ''' </summary>
    Private Class SortHelper
        Public Property StrName As String
        Public Property tag As Integer
    End Class
    ''' <summary>
    ''' Gets or sets miscellaneous options (int value is a bitfield)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MiscOptions As Integer

    ''' <summary>
    ''' Column indexes of hdSelect, in the order the constructor adds its columns.
    ''' </summary>
    Public Enum HDSelEnum As Short
        HDNum = 0
        hdenablenew = 1
        HDLabelNew = 2
        HDDispOrder = 3
        HDDualChanCapable = 4
        HDChanNum = 5
    End Enum

    ''' <summary>
    ''' Column indexes of the table returned by LoggingGrid.
    ''' </summary>
    Public Enum LogGridEnum As Integer
        test = 0
        Result = 1
        label = 2
        Stat = 3
        Enable = 4
        eFormat = 5
        quotes = 6
    End Enum

    ''' <summary>
    ''' Bits of CustomLogVector for the summary log layout. Bit 6: log under the test's user name
    ''' (test.resultname format).
    ''' </summary>
    Public Enum DataLogMode As Integer
        ShowUserTest = &H40
    End Enum

    ''' <summary>
    ''' MiscOptions bits as the logging code names them.
    ''' </summary>
    Public Enum LogMiscOptions As Integer
        ''' <summary>
        ''' Selective logging: only tests listed by test ID are logged (outside Production).
        ''' </summary>
        RequireTestID = eMiscOptions.LogSelectiveInProductionOnly
    End Enum

    ''' <summary>
    ''' Bit values combined in MiscOptions; each is a separate power of two so they can be set
    ''' together.
    ''' </summary>
    Public Enum eMiscOptions As Integer
        UseCSVRawDataLogging = 1
        LogPlotsInProduction = 2
        LogParametersInProduction = 4
        LogSkipRawDatainProduction = 8
        LogSelectiveInProductionOnly = 16
        LogPartIDforDataRefPrefix = 32
        LogOnDemand = 64
        LogSysOnResRow = 128
    End Enum
#Region "LogResultsConversion"
    ''' <summary>
    ''' Values stored in LogResults.LogFilePlacement and used as indexes into logFileFormatAr.
    ''' </summary>
    Public Enum eLogFilePlacement As Byte
        eunknown = 0
        eSystem = 1
        eInf = 2
        eHd = 3
        eStat = 4
        eSummary = 5
    End Enum
    ''' <summary>
    ''' Splits the inputed list into the static and head grids based on the ResultName.SystemResult & HeadResult property
    ''' </summary>
    ''' <param name="LFFMix"></param>
    ''' <remarks></remarks>
    Private Sub SplitByResultType(ByRef LFFMix As List(Of LogGridItem))
        ' Places rows without a placement into the static and head lists and removes the placed
        ' rows from the input list, which is passed ByRef, so rows for tests not present now stay
        ' in it.
        If LFFMix.Count = 0 Then Return
        Try
            For tI As Integer = 0 To LFFMix.Count - 1
                Dim lffmi As LogGridItem = LFFMix.Item(tI)
                ' Rows whose test is not loaded are left in LFFMix untouched.
                If Not Quasi.TestListLegacy.ContainsKey(lffmi.TestKey) Then Continue For 'skip tests that are not in the hardware right now.
                Dim T As TestShell = Quasi.TestListLegacy.Item(lffmi.TestKey)
                Dim name As String = T.TestID

                ' A regular result name is looked up in the test's result names; "Placeholder" and
                ' parameter rows written as "<name>" skip the lookup.
                If lffmi.Result <> "Placeholder" AndAlso Not lffmi.Result.StartsWith("<") Then
                    Dim rslt As ResultName = Nothing
                    ' Static tests use the shared Statics result collection, other .NET tests
                    ' search their own list, and non-.NET tests index their collection by name
                    ' inside a Try so a missing name gives Nothing.
                    If T.NETOBJ Then
                        If TypeOf (T.TestPtr) Is StaticTests Then
                            If Statics.colResultNames.Contains(lffmi.Result) Then rslt = CType(Statics.colResultNames.Item(lffmi.Result), ResultName)
                        Else
                            rslt = CType(T.TestPtr, clsQSTTestNET).colResultNames.Find(Function(o As ResultName) o.ResultID = lffmi.Result)
                        End If
                    Else
                        Try
                            rslt = CType(T.TestPtr.colResultNames(lffmi.Result), ResultName)
                        Catch
                        End Try
                    End If
                    ' A result can go into both lists when it is both a system and a head result,
                    ' and a result that is not found goes to the head list.
                    If rslt IsNot Nothing Then
                        If rslt.SystemResult Then LogFileFormatStatic.Add(lffmi)
                        If rslt.HeadResult Then LogFileFormatHead.Add(lffmi)
                    Else
                        LogFileFormatHead.Add(lffmi)

                    End If

                Else
                    ' Placeholder and parameter rows go to the head list, and also to the static
                    ' list when the test's FeatureVector has the bit with value 8 set.
                    If (T.FeatureVector And 8) <> 0 Then LogFileFormatStatic.Add(lffmi)
                    LogFileFormatHead.Add(lffmi)
                End If
            Next
            ' Removal compares references, so only the exact items placed above are taken out of
            ' the input list.
            For Each [rem] As LogGridItem In LogFileFormatStatic
                If LFFMix.Contains([rem]) Then LFFMix.Remove([rem])
            Next
            For Each [rem] As LogGridItem In LogFileFormatHead
                If LFFMix.Contains([rem]) Then LFFMix.Remove([rem])
            Next
            ' Shown once for each call that reaches this point with at least one row.
            gUserMsgBox("Selective Logging has been converted to new format. Please recheck before saving setup file. This message will not appear after saving setup file.", MsgBoxStyle.OkOnly, "Quasi97 Selective Logging", 64)
        Catch ex As Exception
            ExceptionHandler("SplitByResultType ", ex, Options.ErrModID)
        End Try
    End Sub
    <Runtime.InteropServices.ComVisible(False)> _
    Public Sub ValidateLogFileFormatGrids()
        Try
            For Each li As List(Of LogGridItem) In {LogFileFormatHead, LogFileFormatStatic}

                For tI As Integer = 0 To li.Count - 1
                    With li(tI)

                        ' A missing or unknown key marks the row as not existing.
                        If .TestKey Is Nothing OrElse Quasi.TestListLegacy.ContainsKey(.TestKey) = False Then
                            .Exists = False
                            Continue For
                        End If
                        Dim T As TestShell = Quasi.TestListLegacy.Item(.TestKey)
                        ' Placeholder rows count as existing whenever their test exists.
                        If .Result = "Placeholder" Then
                            .Exists = True
                            Continue For
                        End If
                        If .Result.StartsWith("<") Then
                            ' Strips the first and last characters, for example "<Gain>" gives
                            ' "Gain", which is looked up as a parameter name.
                            Dim tParamName As String = .Result.Substring(1, .Result.Length - 2)
                            If T.NETOBJ Then
                                Dim tP As clsTestParam = CType(T.TestPtr, clsQSTTestNET).colParameters.Find(Function(o As clsTestParam) o.Parameter = tParamName)
                                .Exists = (tP IsNot Nothing)
                            Else
                                ' Non-.NET tests are looked up in their result-name collection; an
                                ' exception or empty text means not found.
                                Dim tPNameTom As String = ""
                                Try
                                    tPNameTom = CStr(T.TestPtr.colResultNames(tParamName))
                                Catch
                                    tPNameTom = ""
                                End Try
                                .Exists = (tPNameTom <> "")
                            End If
                        Else

                            ' Ordinary result names are found by ResultID for .NET tests, or by
                            ' collection index inside a Try for others.
                            Dim RN As ResultName = Nothing
                            If T.NETOBJ Then
                                RN = CType(T.TestPtr, clsQSTTestNET).colResultNames.Find(Function(o As ResultName) o.ResultID = .Result)
                            Else
                                Try
                                    RN = CType(T.TestPtr.colResultNames(.Result), ResultName)
                                Catch
                                    RN = Nothing
                                End Try
                            End If
                            .Exists = (RN IsNot Nothing)

                        End If
                    End With
                Next
            Next
        Catch ex As Exception
            ExceptionHandler("ValidateLogFileFormatGrids ", ex, Options.ErrModID)
        End Try

    End Sub
    ''' <summary>
    ''' Reorders LogByTestArr by each entry's SortableName, keeping the same entry objects.
    ''' </summary>
    Private Sub LogByTestArrSort()
        Dim workingList As New List(Of SortHelper)
        Dim destinationList As New List(Of LogByTestOption)
        For tI As Integer = 0 To LogByTestArr.Count - 1
            workingList.Add(New SortHelper With {.StrName = LogByTestArr(tI).SortableName, .tag = tI})
            destinationList.Add(LogByTestArr(tI))
        Next
        ' String.Compare here depends on the current culture; items with equal names may come out
        ' in any order, since List.Sort is not stable.
        workingList.Sort(Function(a As SortHelper, b As SortHelper) String.Compare(a.StrName, b.StrName))
        LogByTestArr.Clear()
        For tI As Integer = 0 To workingList.Count - 1
            LogByTestArr.Add(destinationList(workingList(tI).tag))
        Next
    End Sub
    ''' <summary>
    ''' Checks for existing file path VerifyLogPath verifies the logfile folder. Function returns False on failure
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
#End Region
    <Runtime.InteropServices.ComVisible(False)> _
    Public Function VerifyLogPath() As Boolean

        ' An empty name means no log file is set, which counts as valid.
        If LogFileName = "" Then
            Return True
        End If
        ' A name with no folder part gives an empty directory, which does not exist, so the user
        ' is asked.
        If Directory.Exists(Path.GetDirectoryName(LogFileName)) Then

            Return True
        End If
        Dim tString As String = "The log file path [" & LogFileName & "] does not exist. Do you wish to redirect data logging to " & LogfileFolder
        If gUserMsgBox(tString, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Keeps only the file name without extension, for example "X:\gone\run.csv" becomes
            ' the log folder plus "\run".
            LogFileName = LogfileFolder & "\" & Path.GetFileNameWithoutExtension(LogFileName)
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Makes head labels unique and, if any two display orders are equal, renumbers all display
    ''' orders.
    ''' </summary>
    Private Sub EnsureHdSelectLabelisunique()
        With hdSelect.Table
            Dim repairneeded As Boolean
            ' After each repair the scan restarts from the first row, until a full pass finds no
            ' duplicate.
            Do
                repairneeded = False
                For tI As Integer = 0 To .Rows.Count - 1
                    For tJ As Integer = tI + 1 To .Rows.Count - 1
                        ' Both rows of a duplicate pair are renamed by their row index, for
                        ' example rows 1 and 3 labelled "A" become "Hd1" and "Hd3".
                        If (.Rows(tJ).Item(HDSelEnum.HDLabelNew) = .Rows(tI).Item(HDSelEnum.HDLabelNew)) Then
                            .Rows(tI).Item(HDSelEnum.HDLabelNew) = "Hd" & tI.ToString
                            .Rows(tJ).Item(HDSelEnum.HDLabelNew) = "Hd" & tJ.ToString
                            repairneeded = True
                        End If
                        If repairneeded Then Exit For
                    Next
                    If repairneeded Then Exit For
                Next
            Loop While (repairneeded)
            Dim drColl As New List(Of System.Data.DataRow)
            For tI As Integer = 0 To .Rows.Count - 1
                drColl.Add(.Rows(tI))
            Next
            ' Sorting a copy by display order puts equal orders next to each other, so comparing
            ' neighbours finds any duplicate.
            drColl.Sort(Function(a As System.Data.DataRow, b As System.Data.DataRow) (CType(a.Item(HDSelEnum.HDDispOrder), Integer)).CompareTo((CType(b.Item(HDSelEnum.HDDispOrder), Integer))))
            Dim firstOrder As Integer = drColl.Item(0).Item(HDSelEnum.HDDispOrder)
            Dim repairOrderNeeded As Boolean = False
            For tJ As Integer = 1 To drColl.Count - 1
                If drColl.Item(tJ).Item(HDSelEnum.HDDispOrder) = drColl.Item(tJ - 1).Item(HDSelEnum.HDDispOrder) Then
                    repairOrderNeeded = True
                    Exit For
                End If
            Next
            ' Any duplicate resets all orders to the row index, 0 to n-1, discarding the other
            ' custom orders.
            If repairOrderNeeded Then
                For tI2 As Integer = 0 To .Rows.Count - 1
                    .Rows(tI2).Item(HDSelEnum.HDDispOrder) = tI2
                Next
            End If
        End With

    End Sub

    ''' <summary>
    ''' Converts the checked ADO table to a format that works with 7.20.00 and later. 
    ''' </summary>
    ''' <param name="DBPtr"></param>
    ''' <param name="setupname"></param>
    ''' <remarks></remarks>
    <Runtime.InteropServices.ComVisible(False)> _
    Public Shared Sub ConvertLogDataFormatColumn(ByVal DBPtr As OleDbConnection, ByVal setupname As String)
        ' Opens the connection only if it is closed and, in Finally, closes it only in that case,
        ' leaving a caller's open connection open.
        Dim doclosedb As Boolean = DBPtr.State = ConnectionState.Closed
        Dim upgradeReport As Boolean = False

        Try
            If doclosedb Then DBPtr.Open()
            Dim DBAdapter As New OleDbDataAdapter(New OleDbCommand("SELECT * FROM LogResults ORDER BY SortIndex", DBPtr))
            Dim DT As New DataTable()
            Dim DBCommandBuilder As New OleDbCommandBuilder(DBAdapter)
            ' The update command is generated from the SELECT so the changed Format and Quotes
            ' values can be written back with Update.
            DBAdapter.UpdateCommand = DBCommandBuilder.GetUpdateCommand

            DBAdapter.Fill(DT)
            Dim strColl As New List(Of String)
            For Each dr As DataRow In DT.Rows
                Dim ogFormat As String = dr("Format").ToString
                Dim newFormat As String = ""
                ' A format wrapped in a backslash-quote pair at each end has the quoting moved
                ' into the Quotes column, and two characters are cut from each end.
                If ogFormat.StartsWith("\" & Chr(34)) And ogFormat.EndsWith("\" & Chr(34)) Then
                    dr.Item("Quotes") = True
                    newFormat = ogFormat.Substring(2, Len(ogFormat) - 4)
                Else
                    newFormat = ogFormat
                End If
                Dim interString As String = newFormat
                newFormat = ""
                ' The format is handled in pieces around the double-quote character: the unquoted
                ' piece goes through MigrateToken and the next piece is put back between quotes
                ' unchanged.
                Do While Len(interString) > 0
                    Dim interString1 As String = UTILS.ParseNext(interString, Chr(34))
                    newFormat &= MigrateToken(interString1)
                    If Len(interString) Then newFormat &= Chr(34) & UTILS.ParseNext(interString, Chr(34)) & Chr(34)
                Loop
                ' Only formats that actually change are written and listed in the migration log.
                If newFormat <> ogFormat Then
                    upgradeReport = True
                    dr.Item("Format") = newFormat
                    strColl.Add(ogFormat & "," & newFormat)
                End If
            Next
            DBAdapter.Update(DT)
            Try
                If strColl.Count > 0 Then
                    ' The log is a CSV file next to the setup file; an existing one is deleted
                    ' first, and each line holds "old,new".
                    Dim migrationLogFileFolder As String = System.IO.Path.GetDirectoryName(setupname) & "\LogResultsMigration_" & Path.GetFileNameWithoutExtension(setupname) & ".csv"
                    If System.IO.File.Exists(migrationLogFileFolder) Then System.IO.File.Delete(migrationLogFileFolder)
                    Using sw As New System.IO.StreamWriter(migrationLogFileFolder, True)
                        For iI As Integer = 0 To strColl.Count - 1
                            sw.WriteLine(strColl(iI))
                        Next
                    End Using
                End If
            Catch ex As Exception
                ' A failure writing the log file is reported separately and does not undo the
                ' table update made above.
                ExceptionHandler("Error creating log file in the migration log ", ex, Options.ErrModID)
            End Try
        Catch ex As Exception
            ExceptionHandler("ConvertLogDataFormatColumn", ex, Options.ErrModID)
        Finally
            If doclosedb And DBPtr.State <> ConnectionState.Closed Then DBPtr.Close()
        End Try

        ' Shown only when at least one format changed, after the connection has been released.
        If upgradeReport Then gUserMsgBox("The Selective Logging was upgraded in your test setup file to 7.20.00 and later. To see complete list of changes open LogResultsMigration_" + System.IO.Path.GetFileNameWithoutExtension(setupname) + ".csv in the " & vbNewLine & System.IO.Path.GetFullPath(setupname) & ".", MsgBoxStyle.Information)
    End Sub
    ''' <summary>
    ''' Converts one unquoted format piece: drops some characters, remaps date and time tokens, and
    ''' rewrites "&amp;" placeholders.
    ''' </summary>
    Private Shared Function MigrateToken(ByVal sourceStr As String) As String
        If Len(sourceStr) = 0 Then Return ""
        Dim r As String = sourceStr
        Try
            ' Each of these characters is removed, called with a case-insensitive comparison.
            Dim converCol As String() = {"@", "<", ">", "!", "w"}
            For Each v As String In converCol
                r = modParser.Replace(r, v, "", StringComparison.InvariantCultureIgnoreCase)
            Next
            ' Order matters: "m" becomes "M" before "n" becomes "m", so the new minute tokens are
            ' not turned into "M"; for example "hh:nn" becomes "hh:mm".
            Dim formatCol(,) As String = {{"ttttt", "T"}, {"AM/PM", "t"}, {"AMPM", "t"}, {"A/P", "t"}, {"m", "M"}, {"n", "m"}, {"H", "h"}, {"c", "G"}}
            For tI As Integer = 0 To UBound(formatCol, 1)
                r = modParser.Replace(r, formatCol(tI, 0), formatCol(tI, 1), StringComparison.InvariantCultureIgnoreCase)
            Next
            Dim interstr As String = r
            ' When "&" characters are present, the text before the first one is followed by "?"
            ' and their count, and then by the rest with every "&" removed.
            Dim andCount As Integer = interstr.Count(Function(a As Char) CStr(a) = "&")
            If andCount > 0 Then
                r = UTILS.ParseNext(interstr, "&") & "?" & andCount.ToString
                r &= interstr.Replace("&", "")
            End If
        Catch ex As Exception
            ExceptionHandler("MigrateTocken", ex, Options.ErrModID)
            Return ""
        End Try
        Return r
    End Function

End Class
