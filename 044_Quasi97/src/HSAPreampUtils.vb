' Loads and saves preamp settings held in two Access databases through OLE DB, identifies the
' fitted preamp chip from live register values, and calibrates the ABHV offset from bias sweeps.
' SetDBase builds the two connections. Until it does, RestoreParameters, StoreParameters and
' PopulatePreampAutoDetectXarr do nothing, and each of them opens and closes the connections
' around its own work. PopulatePreampAutoDetectXarr fills AutoDetectList and AutoDetectLogic,
' which AutoDetectPreamp then matches against register reads through AutoDetectFindPreamp.
' PreampEvents names the event tables that RestoreParameters loads into PreampActions and
' StoreParameters writes back, while CalcABHVOffset walks the enabled heads, calling
' CalcABHVOffset2 until one calibration succeeds.
Imports PreampBaseNET

Public Class HSAPreampUtils
    Implements IDisposable

    ''' <summary>
    ''' Setup database connection, holding PreampControl, PreampControlParams and PreampAutoDetect;
    ''' it is Nothing when SetDBase got an empty path, which turns the load and store methods into
    ''' no-ops.
    ''' </summary>
    Friend DBPtr As OleDb.OleDbConnection
    ''' <summary>
    ''' Holds the PreampGain and PreampChips tables; SetDBase sets or clears it together with DBPtr.
    ''' </summary>
    Friend DBPreamps As OleDb.OleDbConnection  'Preamp Database (Dynamic)

    Const ErrModID = "HSAPreampUtils"

    ''' <summary>
    ''' Candidate PreampIDs in the order AutoDetectPreamp tries them; each entry is also a key of
    ''' AutoDetectLogic.
    ''' </summary>
    Public AutoDetectList As New List(Of String)
    ''' <summary>
    ''' Per-PreampID chain of register tests, kept in TrueIdx order because the result of the chain
    ''' depends on that order.
    ''' </summary>
    Public AutoDetectLogic As New Dictionary(Of String, List(Of LogicItem))

    ''' <summary>
    ''' Event names whose register actions are loaded and stored; the constructor seeds five names.
    ''' </summary>
    Public PreampEvents As New List(Of String)   'Memory Allocation
    ''' <summary>
    ''' Each name in PreampEvents maps to a table of Reg, BitNum and BitVal rows, in the SortIndex
    ''' order read from PreampControl.
    ''' </summary>
    Public PreampActions As New Dictionary(Of String, DataTable) 'Is allocated by the application upon class initializatio or database change 6/2/96
    ''' <summary>
    ''' Written only when CalcABHVOffset2 runs in "Polynomial-3 (n2)" mode, together with B_3rd.
    ''' </summary>
    Public A_3rd As Single      'Used to calculate detect level for the UDDevice
    Public B_3rd As Single      'Used to calculate detect level for the UDDevice

    'NOTE: Class must be initialized before the preamp events
    Friend WithEvents HdwEvents As QST2001Plus
    ''' <summary>
    ''' Its DesignatorsChanged event is forwarded below as the "Head List" preamp event.
    ''' </summary>
    Friend WithEvents DesigEvents As Designators

    'Generic Preamp Test Collection
    Public ColSystemTests As New Dictionary(Of String, iPreampTest)
    ''' <summary>
    ''' Both test dictionaries are set to Nothing by Dispose.
    ''' </summary>
    Public colHdTests As New Dictionary(Of String, iPreampTest)

    Public Extratests As Object = Nothing

    Private Sub DesigEvents_DesignatorsChanged() Handles DesigEvents.DesignatorsChanged
        TConfig.PreampIC.RaisePreampEvent("Head List")
    End Sub

    ''' <summary>
    ''' Starting a waveform capture and starting an amplitude read both map to the same "Amplitude
    ''' Measurement" event name.
    ''' </summary>
    Private Sub HdwEvents_CaptureWaveFormInitiate() Handles HdwEvents.CaptureWaveFormInitiate
        TConfig.PreampIC.RaisePreampEvent("Amplitude Measurement")
    End Sub

    Private Sub HdwEvents_HReadAmpInitiate() Handles HdwEvents.HReadAmpInitiate
        TConfig.PreampIC.RaisePreampEvent("Amplitude Measurement")      'New Amp Measurement Interval 7/24/09
    End Sub

    ''' <summary>
    ''' Prepares, but does not open, both connections. dbSetup decides whether any database is used
    ''' at all, and sdbPreamps is read only when dbSetup is non-empty.
    ''' </summary>
    Public Sub SetDBase(ByVal dbSetup As String, ByVal sdbPreamps As String)
        Try
            Dim strB As New OleDb.OleDbConnectionStringBuilder
            Dim cmd As New OleDb.OleDbCommand
            ' An empty setup path drops both connections, so later load and store calls skip all
            ' database work.
            If dbSetup = "" Then
                DBPtr = Nothing
                DBPreamps = Nothing
            Else
                DBPtr = New OleDb.OleDbConnection
                DBPreamps = New OleDb.OleDbConnection

                ' One builder serves both strings. Only DataSource changes between them, so both
                ' connections use the ACE 12.0 provider.
                strB.Provider = "Microsoft.ACE.OLEDB.12.0"
                strB.DataSource = dbSetup
                DBPtr.ConnectionString = strB.ConnectionString
                strB.DataSource = sdbPreamps
                DBPreamps.ConnectionString = strB.ConnectionString
            End If

        Catch Err As Exception
            ExceptionHandler("SetDbase", Err, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads everything for the chip named by TConfig.PreampIC.iD: the gain lists, one action
    ''' table per preamp event, and the HSA gain and bias mode. It then calls InitExtraModules. Each
    ''' block has its own Catch, so a failure in one still lets the later blocks run.
    ''' </summary>
    Public Sub RestoreParameters(Optional ByRef Preamp As Object = Nothing)
        Dim cont As Short
        Dim chip As String = TConfig.PreampIC.iD 'First update the chip data
        If Not DBPtr Is Nothing Then
            ' Cleared first so that the Add calls below, which throw on an existing key, start
            ' from an empty dictionary.
            PreampActions.Clear()
            Try
                DBPtr.Open()

                'Retrieve current preamp gain data

                Try
                    DBPreamps.Open()
                    Dim cmdGain As New OleDb.OleDbCommand("SELECT * FROM PreampGain WHERE PreampID=?", DBPreamps)
                    ' OLE DB binds ? placeholders by position and ignores the names, so the order
                    ' of the parameters must follow the SQL. A Nothing chip id is sent as an empty
                    ' string.
                    cmdGain.Parameters.AddWithValue("@PreampID", If(chip, ""))
                    Dim READ_GAIN As OleDb.OleDbDataReader = cmdGain.ExecuteReader
                    Dim CMD4 As New OleDb.OleDbCommand("SELECT * FROM PreampChips WHERE PreampID=?", DBPreamps)
                    CMD4.Parameters.AddWithValue("@PreampID", If(chip, ""))
                    TConfig.PreampIC.GainList.Clear()
                    TConfig.PreampIC.GainFormulaList.Clear()
                    ' Columns are matched by name. One containing "GainFormula" goes to
                    ' GainFormulaList when it is non-empty; any other containing "Gain" goes to
                    ' GainList when it is non-zero. The GainFormula test must come first, because
                    ' such names also contain "Gain".
                    If READ_GAIN.Read Then
                        For ii = 0 To READ_GAIN.FieldCount() - 1
                            If Not IsDBNull(READ_GAIN.Item(ii)) Then
                                If InStr(READ_GAIN.GetName(ii), "GainFormula") <> 0 Then
                                    If READ_GAIN.Item(ii).ToString() <> "" Then
                                        TConfig.PreampIC.GainFormulaList.Add(CStr(READ_GAIN.Item(ii)))
                                    End If
                                ElseIf InStr(READ_GAIN.GetName(ii), "Gain") <> 0 Then
                                    'What if the value is 0? That would be a non sense... Modify HSA Data base to use a value of 1 for gain
                                    'With this filter it is easy to know which gains are valid
                                    If Single.Parse(READ_GAIN.Item(ii).ToString()) <> 0 Then TConfig.PreampIC.GainList.Add(CSng(READ_GAIN.Item(ii)))
                                End If
                            End If
                        Next
                    Else
                        ' With no PreampGain row, a single gain comes from PreampChips instead,
                        ' defaulting to 1 and formula "1" when that chip row is missing too.
                        READ_GAIN.Close()
                        READ_GAIN = CMD4.ExecuteReader
                        TConfig.PreampIC.GainList.Add(1)
                        TConfig.PreampIC.GainFormulaList.Add("1")
                        If READ_GAIN.Read Then
                            TConfig.PreampIC.GainList(0) = CSng(READ_GAIN.Item("PreampRdxRdyGain"))
                            TConfig.PreampIC.GainFormulaList(0) = CStr(READ_GAIN.Item("PreampGainFormula"))
                        End If
                        READ_GAIN.Close()
                    End If
                    ' Raised only after both lists are rebuilt; an exception above skips it.
                    TConfig.PreampIC.RaisePreampEvent("Preamp Gain List")
                Catch ex As Exception
                    ExceptionHandler("RestoreParameters1 ", ex, ErrModID)
                Finally
                    ' DBPreamps is shut here whatever happened above, while DBPtr stays open for
                    ' the next two blocks.
                    DBPreamps.Close()
                End Try

                Try

                    ' Each event name gets its own query and its own new table, so tables are
                    ' never shared between events.
                    For cont = 0 To PreampEvents.Count - 1

                        Dim TABLE As New DataTable
                        TABLE.Columns.Add("Reg", GetType(Integer))
                        TABLE.Columns.Add("BitNum", GetType(Integer))
                        TABLE.Columns.Add("BitVal", GetType(Integer))

                        Dim CMD As New OleDb.OleDbCommand("SELECT * FROM PreampControl WHERE Name=? AND EventName=? ORDER BY SortIndex", DBPtr)
                        CMD.Parameters.AddWithValue("@Name", If(chip, ""))
                        CMD.Parameters.AddWithValue("@EventName", If(PreampEvents(cont), ""))

                        Dim READ As OleDb.OleDbDataReader = CMD.ExecuteReader

                        While READ.Read()
                            Dim dbRow As DataRow = TABLE.NewRow

                            dbRow("Reg") = READ("Reg")

                            ' A BitNumLong of -1 means the bit number is taken from the BitNum
                            ' column; any other value is used directly. StoreParameters always
                            ' writes BitNumLong.
                            If CInt(READ("BitNumLong")) = -1 Then
                                dbRow("BitNum") = READ("BitNum")
                            Else
                                dbRow("BitNum") = READ("BitNumLong")
                            End If

                            dbRow("BitVal") = READ("BitVal")
                            TABLE.Rows.Add(dbRow)
                        End While

                        READ.Close()

                        ' Add throws if the name is already a key, so PreampEvents must hold
                        ' distinct names.
                        PreampActions.Add(PreampEvents(cont), TABLE)   'Store the table in the collection
                        TABLE = Nothing
                    Next

                Catch ex As Exception
                    ExceptionHandler("RestoreParameters2 ", ex, ErrModID)
                End Try

                ' CType throws unless HSABuffBrd.PreampIC is a clsPreampHSA; the outer Catch then
                ' reports it and InitExtraModules is skipped.
                With CType(HSABuffBrd.PreampIC, clsPreampHSA)

                    ' A zero target is treated as unset and replaced by the last entry of
                    ' GainList; the stored row read below can then override both gain and bias
                    ' mode.
                    If .LastPreampRdxRdyGainTarget = 0 Then .LastPreampRdxRdyGainTarget = TConfig.PreampIC.GainList(TConfig.PreampIC.GainList.Count - 1)
                    .PreampRdxRdyGain = .LastPreampRdxRdyGainTarget
                    .ACTestBiasMode = clsPreampHSA.ACBIASMODE.bmSystem

                    Try
                        Dim cmd2 As New OleDb.OleDbCommand("SELECT * FROM PreampControlParams WHERE Name=?", DBPtr)
                        cmd2.Parameters.AddWithValue("@Name", If(chip, ""))
                        Dim read2 As OleDb.OleDbDataReader = cmd2.ExecuteReader
                        If read2.Read Then
                            ' A stored gain that CInt rounds to 0 keeps the value chosen above,
                            ' e.g. 0.4. ACTestBiasMode is taken from the row whenever a row
                            ' exists.
                            If CInt(read2("PreampRdxRdyGain")) <> 0 Then .PreampRdxRdyGain = CSng(read2("PreampRdxRdyGain"))
                            .ACTestBiasMode = CType(CByte(read2("ACTestBiasMode")), clsPreampHSA.ACBIASMODE)
                        End If

                    Catch ex As Exception
                        ExceptionHandler("RestoreParameters3 ", ex, ErrModID)
                    End Try

                    ' Assigning each property to itself runs its setter again with the final
                    ' value, whichever source that value came from.
                    .PreampRdxRdyGain = .PreampRdxRdyGain
                    .ACTestBiasMode = .ACTestBiasMode
                End With

                ' Reached only when nothing escaped to the outer Catch; the inner blocks handle
                ' their own errors and fall through to here.
                TConfig.PreampIC.InitExtraModules(False)

            Catch Err As Exception
                ExceptionHandler("RestoreParameters ", Err, ErrModID)
            Finally
                ' Guarded by State because an Open failure leaves the connection closed.
                If DBPtr.State <> ConnectionState.Closed Then DBPtr.Close()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Writes back, each by delete-then-insert, the auto-detect chains, the event action tables,
    ''' and (for the HSA configuration) the gain and bias mode. Each part has its own Catch, so one
    ''' failing part does not stop the others.
    ''' </summary>
    Public Sub StoreParameters()

        If Not DBPtr Is Nothing Then
            Try
                DBPtr.Open()

                Dim cont As Short
                Dim ind As Short

                Try
                    ' PreampAutoDetect rows are keyed by the decimal text of DataBitMask (CStr),
                    ' whereas PreampChips is queried with its hex text; a mask of 255 gives "255"
                    ' here and "FF" there.
                    Dim CMD As New OleDb.OleDbCommand("DELETE * FROM PreampAutoDetect WHERE PreampDLL=?", DBPtr)
                    CMD.Parameters.AddWithValue("@PreampDLL", CStr(TConfig.PreampIC.DataBitMask))
                    CMD.ExecuteNonQuery()

                    For cont = 0 To AutoDetectList.Count - 1
                        ' Every id in AutoDetectList must be a key of AutoDetectLogic, or the
                        ' lookup throws into the Catch below.
                        Dim logic As List(Of LogicItem) = AutoDetectLogic(AutoDetectList(cont))
                        For ind = 0 To logic.Count - 1
                            ' The command object from the DELETE is reused; its text and
                            ' parameters are replaced for each inserted row.
                            CMD.CommandText = "INSERT INTO PreampAutoDetect (PreampDLL,PreampID,Reg,BitFrom,BitTo,BitVal,Logic,TrueIDX) VALUES (?,?,?,?,?,?,?,?)"
                            CMD.Parameters.Clear()
                            CMD.Parameters.AddWithValue("@PreampDLL", CStr(TConfig.PreampIC.DataBitMask))
                            CMD.Parameters.AddWithValue("@PreampID", If(AutoDetectList(cont), ""))
                            CMD.Parameters.AddWithValue("@Reg", CStr(logic(ind).Reg))
                            ' Bit positions are stored 1-based and BitVal is stored shifted into
                            ' place. For BitFrom 4 and BitVal "A" the row gets BitFrom 5 and
                            ' BitVal 10 << 4 = 160, and PopulatePreampAutoDetectXarr undoes both
                            ' steps.
                            CMD.Parameters.AddWithValue("@BitFrom", logic(ind).BitFrom + 1)
                            CMD.Parameters.AddWithValue("@BitTo", logic(ind).BitTo + 1)
                            CMD.Parameters.AddWithValue("@BitVal", Int32.Parse(logic(ind).BitVal, System.Globalization.NumberStyles.HexNumber) << logic(ind).BitFrom)
                            CMD.Parameters.AddWithValue("@Logic", CInt(CByte(logic(ind).Logic)))
                            ' TrueIDX records each item's position, so reading back in TrueIdx
                            ' order restores the chain order.
                            CMD.Parameters.AddWithValue("@TrueIDX", CInt(ind))
                            CMD.ExecuteNonQuery()
                        Next
                    Next

                Catch ex As Exception
                    ExceptionHandler("StoreParameters1 ", ex, ErrModID)
                End Try

                Try 'Pass the text in order to the database

                    ' Rows are keyed by SysParams.PreampChip here, while RestoreParameters reads
                    ' them with TConfig.PreampIC.iD, so stored rows are found again only when the
                    ' two names agree.
                    Dim CMD As New OleDb.OleDbCommand("DELETE * FROM PreampControl WHERE Name=?", DBPtr)
                    CMD.Parameters.AddWithValue("@Name", If(SysParams.PreampChip, ""))
                    CMD.ExecuteNonQuery()

                    For cont = 0 To PreampEvents.Count - 1
                        ' Each event name must already have a table in PreampActions, or the
                        ' lookup throws into the Catch below.
                        Dim TABLE As DataTable = PreampActions(PreampEvents(cont))
                        For ind = 0 To TABLE.Rows.Count - 1
                            CMD.CommandText = "INSERT INTO PreampControl (Name,EventName,Reg,BitNumLong,BitVal,SortIndex) VALUES (?,?,?,?,?,?)"
                            CMD.Parameters.Clear()
                            CMD.Parameters.AddWithValue("@Name", If(SysParams.PreampChip, ""))
                            CMD.Parameters.AddWithValue("@EventName", PreampEvents(cont).ToString)
                            CMD.Parameters.AddWithValue("@Reg", TABLE.Rows(ind)("Reg"))
                            ' The in-memory BitNum is written to BitNumLong, and SortIndex keeps
                            ' row order, matching how RestoreParameters reads the rows back.
                            CMD.Parameters.AddWithValue("@BitNumLong", TABLE.Rows(ind)("BitNum"))
                            CMD.Parameters.AddWithValue("@BitVal", TABLE.Rows(ind)("BitVal"))
                            CMD.Parameters.AddWithValue("@SortIndex", CInt(ind))
                            CMD.ExecuteNonQuery()
                        Next
                    Next
                Catch ex As Exception
                    ExceptionHandler("StoreParameters2 ", ex, ErrModID)
                End Try


                ' The parameter row is written only when the active configuration is HSABuffBrd,
                ' and is keyed on the HSA preamp's iD.
                If (TConfig Is HSABuffBrd) Then
                    Dim hsapreamp As clsPreampHSA
                    hsapreamp = CType(HSABuffBrd.PreampIC, clsPreampHSA)
                    Try

                        Dim CMD As New OleDb.OleDbCommand("DELETE * FROM PreampControlParams WHERE Name=?", DBPtr)
                        CMD.Parameters.AddWithValue("@Name", If(hsapreamp.iD, ""))
                        CMD.ExecuteNonQuery()
                        CMD.CommandText = "INSERT INTO PreampControlParams (Name,PreampRdxRdyGain,ACTestBiasMode) VALUES (?,?,?)"
                        CMD.Parameters.Clear()
                        CMD.Parameters.AddWithValue("@Name", If(hsapreamp.iD, ""))
                        CMD.Parameters.AddWithValue("@PreampRdxRdyGain", hsapreamp.PreampRdxRdyGain)
                        ' The enum is stored as its integer value; RestoreParameters converts it
                        ' back through CByte.
                        CMD.Parameters.AddWithValue("@ACTestBiasMode", CInt(CByte(hsapreamp.ACTestBiasMode)))
                        CMD.ExecuteNonQuery()
                    Catch ex As Exception
                        ExceptionHandler("StoreParameters3 ", ex, ErrModID)
                    End Try
                End If
            Catch Err As Exception
                ExceptionHandler("StoreParameters ", Err, ErrModID)
            Finally
                If DBPtr.State <> ConnectionState.Closed Then DBPtr.Close()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds AutoDetectList and AutoDetectLogic from the PreampAutoDetect rows of every chip
    ''' whose serial data bit mask matches the current one, converting stored bit positions and
    ''' values back to their in-memory form.
    ''' </summary>
    Public Sub PopulatePreampAutoDetectXarr()
        If Not DBPtr Is Nothing Then
            AutoDetectList.Clear()
            AutoDetectLogic.Clear()
            Try
                DBPtr.Open()
                DBPreamps.Open()

                ' Candidate chips are those whose SerialDataBitMask equals the hex text of
                ' DataBitMask, sorted by PreampID.
                Dim CMD2 As New OleDb.OleDbDataAdapter("SELECT * FROM PreampChips WHERE SerialDataBitMask=? ORDER BY PreampID", DBPreamps)
                CMD2.SelectCommand.Parameters.AddWithValue("@SerialDataBitMask", TConfig.PreampIC.DataBitMask.ToString("X"))
                Dim ind As Short
                Dim READ As OleDb.OleDbDataReader

                Dim DT As New DataTable 'Available chips List
                CMD2.Fill(DT)
                Dim CMD As New OleDb.OleDbCommand()
                CMD.Connection = DBPtr
                ' First positional parameter, for PreampDLL; the chip ids added next fill the IN
                ' list in the same order.
                CMD.Parameters.AddWithValue("@PreampDLL", CStr(TConfig.PreampIC.DataBitMask))
                Dim Chips As String = ""
                ' The loop stops one row short so the last id can be added without a trailing
                ' comma. With three chips the loop adds "?," twice and ends with ind = 2, and the
                ' next statements add row 2, giving "?,?,?". With one chip the loop never runs and
                ' ind stays 0.
                For ind = 0 To DT.Rows.Count - 2
                    Dim sChip As String = CStr(DT.Rows(ind)("PreampID"))
                    Chips = Chips & "?,"
                    CMD.Parameters.AddWithValue("@PreampID" & ind.ToString, sChip)
                Next
                CMD.Parameters.AddWithValue("@PreampID" & ind.ToString, DT.Rows(ind)("PreampID").ToString)
                Chips = Chips & "?"

                ind = 0

                ' Ordering by PreampID keeps each chip's rows together, so each id is added once
                ' to both collections; TrueIdx restores the order StoreParameters wrote.
                CMD.CommandText = "SELECT * FROM PreampAutoDetect WHERE PreampDLL=? AND PreampID IN (" & Chips & ") ORDER BY PreampID,TrueIdx"
                READ = CMD.ExecuteReader

                Dim iD As String = ""
                Dim iDarr As New List(Of LogicItem)
                Dim li As LogicItem

                While READ.Read
                    Dim pid As String = CStr(READ("PreampID"))
                    ' A new PreampID starts a new list, and the following rows append to it
                    ' through iDarr.
                    If iD <> pid Then
                        iDarr = New List(Of LogicItem)
                        AutoDetectList.Add(pid)
                        AutoDetectLogic.Add(pid, iDarr)
                        iD = pid
                    End If

                    li = New LogicItem()
                    li.Reg = Int32.Parse(CStr(READ("Reg")))
                    ' Reverses the stored form. BitFrom 5 becomes 4, and a stored BitVal of 160
                    ' becomes 160 >> 4 = 10, kept as the hex string "A".
                    li.BitFrom = CByte(CInt(READ("BitFrom")) - 1)
                    li.BitTo = CByte(CInt(READ("BitTo")) - 1)
                    li.BitVal = (CInt(READ("BitVal")) >> li.BitFrom).ToString("X")
                    li.Logic = CType(CByte(READ("Logic")), PreampAutoDetectLogic)

                    iDarr.Add(li)
                End While

                READ.Close()

            Catch ex As Exception
                ExceptionHandler("PopulatePreampAutoDetectXarr", ex, ErrModID)
            Finally
                ' Both connections were opened here, so both are closed whether or not the query
                ' succeeded.
                If DBPtr.State <> ConnectionState.Closed Then DBPtr.Close()
                If DBPreamps.State <> ConnectionState.Closed Then DBPreamps.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Replaces the contents of vi with the PreampIDs that share the current DataBitMask (as hex
    ''' text), in PreampID order. If DBPreamps is Nothing, Open throws, the handler runs, and vi
    ''' stays empty.
    ''' </summary>
    Friend Sub GetCompatiblePreampsList(ByRef vi As ArrayList)
        vi.Clear()
        Try
            DBPreamps.Open()

            Dim CMD As New OleDb.OleDbCommand("SELECT * FROM PreampChips WHERE SerialDataBitMask=? ORDER BY PreampID", DBPreamps)
            CMD.Parameters.AddWithValue("@SerialDataBitMask", TConfig.PreampIC.DataBitMask.ToString("X"))
            Dim READ As OleDb.OleDbDataReader = CMD.ExecuteReader

            While READ.Read
                vi.Add(READ("PreampID"))
            End While

        Catch ex As Exception
            ExceptionHandler("SetPreampAutoDetectList ", ex, ErrModID)
        Finally
            If DBPreamps IsNot Nothing AndAlso DBPreamps.State <> ConnectionState.Closed Then DBPreamps.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A test's Logic tells how the next test's result joins the running result. A non-first test
    ''' carrying padDONE ends the chain once it has been joined.
    ''' </summary>
    Public Enum PreampAutoDetectLogic As Byte
        padDONE = 0
        padAND = &B1
        padOR = &B10
        padANDNOT = &B11

    End Enum

    ''' <summary>
    ''' One register test: bits BitFrom to BitTo (0-based) of register Reg must equal BitVal, the
    ''' hex text of the field value before shifting.
    ''' </summary>
    Public Class LogicItem

        Public Sub New()
            BitVal = ""
        End Sub

        Public Property Reg As Integer
        Public Property BitFrom As Byte
        Public Property BitTo As Byte
        Public Property BitVal As String
        Public Property Logic As PreampAutoDetectLogic
    End Class

    ''' <summary>
    ''' Decides whether one candidate's chain of tests matches the register values in PreampReg. The
    ''' first pass evaluates every test and the second pass folds the results with the Logic
    ''' operators. Any register missing from the table fails the match at once.
    ''' </summary>
    Private Function AutoDetectFindPreamp(ByRef PreampReg As DataTable, ByRef PreampAutoArr As List(Of LogicItem)) As Boolean

        Dim result As Boolean = False
        Dim val, temp As UInteger
        Dim mask As UInteger
        Dim ind As UInteger

        Try
            Dim colTrue(PreampAutoArr.Count - 1) As Boolean

            For ind = 0 To PreampAutoArr.Count - 1
                ' Rows.Find uses the Reg primary key set by AutoDetectPreamp. A register that was
                ' not read fails the candidate, with a message naming TConfig.PreampIC.iD.
                Dim row As DataRow = PreampReg.Rows.Find(PreampAutoArr(CInt(ind)).Reg)
                If Not row Is Nothing Then
                    val = CUInt(row("Value"))
                    ' Marks the register as consulted, so a failed detection can list it in
                    ' AutoDetectWatch.
                    row("Recorded") = True
                Else
                    gUserMsgBox("Register " & PreampAutoArr(CInt(ind)).Reg.ToString("x") & " not available in Preamp " & TConfig.PreampIC.iD, MsgBoxStyle.Information, "Quasi 97", 0)
                    Return False
                End If

                mask = UTILS.GetMaskVal(PreampAutoArr(CInt(ind)).BitFrom, PreampAutoArr(CInt(ind)).BitTo)
                ' BitVal is shifted to BitFrom so it lines up with the masked register value.
                ' BitVal "3" with BitFrom 2 gives 12, and the test holds when the masked register
                ' equals 12.
                temp = UInteger.Parse(PreampAutoArr(CInt(ind)).BitVal, System.Globalization.NumberStyles.HexNumber) << PreampAutoArr(CInt(ind)).BitFrom
                colTrue(CInt(ind)) = ((val And mask) = temp)
            Next

            ' Results are folded left to right using the previous test's Logic; AND and ANDNOT
            ' stop as soon as the running result is False, while OR carries on. For results T, F,
            ' T with logics OR, AND, DONE: T OR F gives T, then AND T gives T, and test 2's
            ' padDONE ends the loop.
            For ind = 0 To PreampAutoArr.Count - 1
                If ind = 0 Then
                    result = colTrue(CInt(ind))
                Else
                    Select Case PreampAutoArr(CInt(ind - 1)).Logic
                        Case PreampAutoDetectLogic.padAND
                            If result = False Then Exit For
                            result = result And colTrue(CInt(ind))
                        Case PreampAutoDetectLogic.padANDNOT
                            If result = False Then Exit For
                            result = result And Not colTrue(CInt(ind))
                        Case PreampAutoDetectLogic.padOR
                            result = result Or colTrue(CInt(ind))
                    End Select
                    If PreampAutoArr(CInt(ind)).Logic = PreampAutoDetectLogic.padDONE Then Exit For
                End If
            Next
        Catch ex As Exception
            ExceptionHandler("AutoDetectPreampFind ", ex, ErrModID)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Reads every register that any candidate chain uses, then tries the candidates in
    ''' AutoDetectList order and keeps the first match as the chip id. If none matches, it restores
    ''' the previous id and records the consulted register values in AutoDetectWatch.
    ''' </summary>
    Public Sub AutoDetectPreamp()
        Dim cont As Integer
        Dim prevType As String
        Dim found As Boolean
        Dim regCount As Integer, head As Integer

        Dim colReg As New List(Of Integer)
        Dim arrPal As List(Of LogicItem)
        Dim PrgReg As New DataTable
        Dim io As iPreampIO
        io = TConfig.PreampIC.InterfaceObj

        ' When auto-detect is disabled or there is no interface object, AutoDetectWatch is cleared
        ' and the current chip id is left in place.
        If Not SysParams.EnabPreampAutoDetect Or io Is Nothing Then
            TConfig.PreampIC.AutoDetectWatch = ""
            Exit Sub
        End If

        prevType = TConfig.PreampIC.iD
        found = False
        Try
            ' Collects the distinct registers across all candidates, so each register is read from
            ' the hardware only once.
            For cont = 0 To AutoDetectList.Count - 1
                arrPal = AutoDetectLogic(AutoDetectList(cont))

                For head = 0 To arrPal.Count - 1
                    'Find a new reg in the register bus
                    If colReg.Contains(arrPal(head).Reg) = False Then colReg.Add(arrPal(head).Reg)

                Next
            Next

            ' With no tests at all, the method returns without changing AutoDetectWatch or the
            ' chip id.
            If colReg.Count = 0 Then
                Exit Sub
            End If

            PrgReg.Columns.Add("Reg", GetType(Integer))
            PrgReg.Columns.Add("Value", GetType(UInteger))
            PrgReg.Columns.Add("Recorded", GetType(Boolean))

            ' The primary key on Reg is what lets AutoDetectFindPreamp use Rows.Find.
            PrgReg.PrimaryKey = New DataColumn() {PrgReg.Columns(0)}

            For regCount = 0 To colReg.Count - 1
                Try
                    ' The Short result is reinterpreted as unsigned 16-bit through its bytes, so
                    ' -1 is stored as 65535. If the value does not fit a Short, the register is
                    ' read again into an Integer, and on a little-endian machine only its low two
                    ' bytes are kept.
                    Dim temp As Short = io.GetRegister(CShort(colReg(regCount)))
                    PrgReg.Rows.Add(colReg(regCount), BitConverter.ToUInt16(BitConverter.GetBytes(temp), 0), False)
                Catch ex As OverflowException
                    Dim temp As Integer = io.GetRegister(CShort(colReg(regCount)))
                    PrgReg.Rows.Add(colReg(regCount), BitConverter.ToUInt16(BitConverter.GetBytes(temp), 0), False)
                Catch
                    Dim temp As Integer = io.GetRegister(CShort(colReg(regCount)))
                    PrgReg.Rows.Add(colReg(regCount), BitConverter.ToUInt16(BitConverter.GetBytes(temp), 0), False)
                End Try
            Next

            For cont = 0 To AutoDetectList.Count - 1
                ' iD is set before each test so the message in AutoDetectFindPreamp names the
                ' candidate. The first match exits the loop with iD still set to it.
                TConfig.PreampIC.iD = AutoDetectList(cont)

                arrPal = AutoDetectLogic(TConfig.PreampIC.iD)

                If AutoDetectFindPreamp(PrgReg, arrPal) Then found = True

                If found Then Exit For
            Next

            If found Then
                ' SysParams.PreampChip follows the detected chip, and is written only when it
                ' differs.
                If TConfig.PreampIC.iD <> SysParams.PreampChip Then
                    SysParams.PreampChip = TConfig.PreampIC.iD
                End If
                TConfig.PreampIC.AutoDetectWatch = ""
            Else
                TConfig.PreampIC.AutoDetectWatch = ""
                ' Lists the consulted registers as hex Reg:Value pairs; register 26 with value 63
                ' gives "1A:3F;". A non-empty watch string makes CalcABHVOffset2 return False at
                ' once.
                For head = 0 To PrgReg.Rows.Count - 1
                    If CBool(PrgReg.Rows(head)("Recorded")) Then TConfig.PreampIC.AutoDetectWatch = TConfig.PreampIC.AutoDetectWatch & CInt(PrgReg.Rows(head)("Reg")).ToString("X") & ":" & (CInt(PrgReg.Rows(head)("Value"))).ToString("X") & ";"
                Next
                TConfig.PreampIC.iD = prevType
                ' The exception raised here is caught by the Catch below and goes to
                ' ExceptionHandler rather than to the caller.
                If Quasi.SecurityLevel Then
                    Throw New Exception("Unable to Auto-Detect Preamp")
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("AutoDetectPreamp", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Calibrates the ABHV offset on the current head. It checks the head resistance, sweeps the
    ''' bias over a few points while measuring amplitude, and fits the readings with the mode named
    ''' in SysParams.CalcABHVOffsetMode. It returns True on success or when calibration is disabled.
    ''' It returns False, keeping the previous offset, when the check, the fit or the
    ''' resistance-change test fails.
    ''' </summary>
    Public Function CalcABHVOffset2() As Boolean
        Dim fitIndex As Integer
        Dim oldOffset As Single
        Dim curV() As Double
        Dim lastIDX As Integer
        Dim iX As Integer
        Dim StartBias, endBias As Single
        Dim curA() As Double
        Const Iterations As Integer = 2
        Dim vIntercept As Double
        Dim vSlope As Double
        Dim vcc As Double
        Dim vA, vB, vC As Double
        Dim fitA, fitB, fitOffset As Single
        Dim iY As Integer
        Dim index As Integer
        Dim done As Boolean
        Dim Res2 As Single
        Dim amp As Double
        Dim biasStep As Single 'Bias step size between two points

        If TConfig.PreampIC.AutoDetectWatch <> "" Then
            Return False
        End If

        Try

            If Not SysParams.EnabCalcABHVOffset Then Return True

            CurHdw.SetBias(0, SysParams.CalcABHVOffsetMinBias)
            Res2 = CSng(ChanMan.DCChannel.MeasureR(CurHdw.MRChannel, 10, 0))
            gStatus.Message = "Calc ABHV Offset Res=" & Res2.ToString("F1") & " @" & Quasi.CurrentHead.ToString
            ' The resistance at the minimum bias must lie between the two limits, which may be
            ' given in either order; otherwise the head is rejected.
            If Res2 > Math.Max(SysParams.CalcABHVOffsetRes1, SysParams.CalcABHVOffsetRes2) Or Res2 < Math.Min(SysParams.CalcABHVOffsetRes1, SysParams.CalcABHVOffsetRes2) Then Return False

            oldOffset = ABHVOffset

            ' Event handlers may change ABHVOffset. Calibration runs only if the value is
            ' unchanged, and then starts from 0.
            TConfig.PreampIC.RaisePreampEvent("Preamp ABHV Offset") 'First make sure than the value is reset.
            If ABHVOffset = oldOffset Then
                ABHVOffset = 0

                StartBias = SysParams.CalcABHVOffsetMinBias
                If ChanMan.DCChannel.isVoltageBias(SysParams.DefaultReadBiasCh1) Then
                    ' For a voltage bias, the end point is DefaultReadBiasCh1 divided by Res2;
                    ' otherwise the default read bias is used as is.
                    endBias = SysParams.DefaultReadBiasCh1 / Res2 'From r -> V r=Av V=r*A
                Else
                    endBias = SysParams.DefaultReadBiasCh1
                End If

                ' lastIDX counts ReadBiasRes steps across the range. Linear uses 3 points when
                ' there are at least 3 steps and 2 otherwise, and the polynomial modes clamp the
                ' count to 3 through 6.
                lastIDX = CInt((endBias - StartBias) / TConfig.PreampIC.ReadBiasRes)

                If SysParams.CalcABHVOffsetMode = "Linear" Then
                    iX = CInt(IIf(lastIDX >= 3, 3, 2))
                Else
                    If lastIDX >= 6 Then
                        iX = 6
                    ElseIf lastIDX < 3 Then
                        iX = 3
                    Else
                        iX = lastIDX
                    End If
                End If

                ' Points start at StartBias and advance by biasStep, so endBias itself is not
                ' sampled. With StartBias 0.5, endBias 3.5 and ReadBiasRes 0.5, lastIDX is 6: the
                ' polynomial modes use 0.5 to 3.0 in steps of 0.5, and Linear uses 0.5, 1.5 and
                ' 2.5.
                biasStep = (endBias - StartBias) / iX
                If biasStep < TConfig.PreampIC.ReadBiasRes Then biasStep = CSng(TConfig.PreampIC.ReadBiasRes)

                ReDim curV(iX - 1)
                ReDim curA(UBound(curV))

                For index = 0 To iX - 1
                    curV(index) = StartBias + index * biasStep
                Next

                TConfig.PreampIC.RaisePreampEvent("Amplitude Measurement")

                For index = 0 To UBound(curV)
                    CurHdw.SetBias(CurHdw.MRChannel, CSng(curV(index)))
                    ' The fit uses the bias the hardware reports back, not the requested value.
                    curV(index) = CurHdw.GetBias(CurHdw.MRChannel)
                    For iY = 1 To Iterations
                        curA(index) += 1000 * CurHdw.HReadLoGain(CurHdw.MRChannel, 10)
                    Next
                    ' Dividing by 2 averages the Iterations readings, each scaled by 1000; the
                    ' divisor matches Iterations = 2.
                    curA(index) /= 2 'Makes c=(a+b)/2
                Next

                Select Case SysParams.CalcABHVOffsetMode
                    Case "Linear"
                        regress.RegressionLin2(curV, curA, UBound(curA), vIntercept, vSlope, vcc)
                        ' The linear intercept is accepted only with a positive slope. Otherwise
                        ' done stays False, and the Finally restores the old offset if the value
                        ' is still 0.
                        If vSlope > 0 Then ABHVOffset = CSng(vIntercept) : done = True
                    Case "Polynomial-2"  'Hyperbolic fit at factors of UBound&0
                        regress.RegressionQ(UTILS.OneBased(curV), UTILS.OneBased(curA), CShort(curA.Length), vA, vB, vC, vcc, fitIndex)
                        ' A negative leading coefficient falls back to a linear fit, whose
                        ' intercept is used without a slope check; otherwise vC is taken as the
                        ' offset.
                        If vA < 0 Then 'Since the parabolic fit is inverted then it is better to use a linear regression
                            regress.RegressionLin2(curV, curA, 1, vIntercept, vSlope, vcc)
                            ABHVOffset = CSng(vIntercept) : done = True
                        Else 'An hyperbolic function is fit so vC is the one minimum
                            ABHVOffset = CSng(vC)
                            done = True
                        End If

                    Case "Polynomial-3 (n2)"

                        ' Only this mode stores extra coefficients, in A_3rd and B_3rd.
                        UTILS.Fit3rdOrderWithout2nd(UTILS.OneBased(curV), UTILS.OneBased(curA), fitA, fitB, fitOffset)
                        ABHVOffset = fitOffset
                        done = True
                        Me.A_3rd = fitA
                        Me.B_3rd = fitB
                End Select
            End If
            ' Resistance is measured again whether or not a fit was made. A change larger than
            ' ABHVOffsetMaxResChange rejects the result and restores the old offset.
            amp = Math.Abs(ChanMan.DCChannel.MeasureR(CurHdw.MRChannel, 10, 0) - Res2)
            If amp > SysParams.ABHVOffsetMaxResChange Then
                ABHVOffset = oldOffset
                gStatus.Message = "Calc ABHV Offset FAIL dR=" & amp.ToString("F0")
                Return False
            Else
                CalcABHVOffset2 = True
                gStatus.Message = "Calc ABHV Offset OK (" & ABHVOffset.ToString("F1") & "mV)"
            End If
        Catch ex As Exception
            ExceptionHandler("CalcABHVOffset2", ex, ErrModID)
            Return False
        Finally
            ' When no fit was accepted and the offset is still 0, the saved offset comes back and
            ' the result is False.
            If Not done And ABHVOffset = 0 Then
                ABHVOffset = oldOffset
                CalcABHVOffset2 = False
            End If
        End Try
    End Function

    ''' <summary>
    ''' Zeroes the offset and raises "Default ABHV Offset", then calibrates on enabled heads in
    ''' order until one succeeds. Finally it restores the saved read bias and the original current
    ''' head.
    ''' </summary>
    Public Sub CalcABHVOffset()
        Dim index As Short = 0
        Dim done As Boolean
        Dim ohd As Integer = Quasi.CurrentHead
        Dim HSerbias As Single

        HSerbias = CurHdw.GetReadBias(0) 'Store read bias

        ABHVOffset = 0
        TConfig.PreampIC.RaisePreampEvent("Default ABHV Offset") 'First make sure than the value is reset.

        gModMain.PreHeatTimerJoin()

        ' Tries heads 0, 1, 2 and so on that are enabled for hdenablenew, stopping at the first
        ' success. With no enabled head, done stays False and the offset stays as the event left
        ' it.
        Do
            If CBool(OptParams.hdSelect(index, Options.HDSelEnum.hdenablenew)) Then
                Quasi.CurrentHead = index
                done = CalcABHVOffset2()
            End If
            index += 1
        Loop Until done Or index >= SysParams.NumberOfHeads

        CurHdw.SetBias(0, HSerbias) 'Restore read bias
        Quasi.CurrentHead = ohd 'Restore original head
    End Sub

    ''' <summary>
    ''' Reads and writes go to the preamp DLL when ABHVOffsetFromChannel is set, and to _ABHVOffset
    ''' otherwise, so CalcABHVOffset2 saves and restores whichever store is active.
    ''' </summary>
    Public Property ABHVOffset() As Single
        Get
            If ABHVOffsetFromChannel Then
                Return CSng(TConfig.PreampIC.PreampDll.ABHVOffset)
            Else
                Return _ABHVOffset
            End If
        End Get
        Set(ByVal value As Single)
            If ABHVOffsetFromChannel Then
                TConfig.PreampIC.PreampDll.ABHVOffset = value
            Else
                _ABHVOffset = value
            End If
        End Set
    End Property
    Private _ABHVOffset As Single = 0
    Public ABHVOffsetFromChannel As Boolean = False

    Public Sub New()
        AutoDetectList.Clear()
        ' These names decide which PreampControl event tables RestoreParameters loads and
        ' StoreParameters saves.
        PreampEvents.AddRange({"Preamp PowerUp", "Preamp PowerDown", "Preamp Head Select", "Change Write Current", "Change Bias Current"})

    End Sub


#Region " IDisposable Support "
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Only the two test dictionaries are released. disposedValue is set on every call, so
        ' later calls skip the release.
        If Not Me.disposedValue Then
            If disposing Then
                Try
                    ColSystemTests = Nothing
                    colHdTests = Nothing

                Catch ex As Exception
                    ExceptionHandler("finalize", ex, ErrModID)
                End Try
            End If
        End If
        Me.disposedValue = True
    End Sub


    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
    End Sub
#End Region

    ''' <summary>
    ''' Wraps a late-bound object so it can be used as an iPreampTest. Execute, ID and Initialize
    ''' are resolved on that object at run time, and a missing member throws then.
    ''' </summary>
    Private Class LegacyPreampShell : Implements iPreampTest

        Sub New(ByVal v As Object)
            Me.myObj = v
        End Sub

        Public myObj As Object

        Public Sub Execute(ByRef testobj As Object) Implements iPreampTest.Execute
            myObj.execute(testobj)
        End Sub

        Public ReadOnly Property ID As String Implements iPreampTest.ID
            Get
                Return myObj.id
            End Get
        End Property

        Public Sub Initialize(ByRef testObj As Object) Implements iPreampTest.Initialize
            myObj.initialize(testObj)
        End Sub

    End Class

    ''' <summary>
    ''' Replaces the caller's dictionary with a new one holding each item of a 1-based collection,
    ''' wrapped and keyed by its ID. A duplicate ID makes Add throw; the handler runs, and the items
    ''' added before it stay in the new dictionary.
    ''' </summary>
    Public Shared Sub CopyColTests(ByRef destDict As Dictionary(Of String, iPreampTest), ByVal sourceCol As Object)
        Try

            destDict = New Dictionary(Of String, iPreampTest)
            For ic As Integer = 1 To CInt(sourceCol.count)
                Dim ipt As iPreampTest
                Dim obj As Object
                obj = sourceCol.item(ic)

                ipt = New LegacyPreampShell(obj)
                destDict.Add(ipt.ID, ipt)
            Next

        Catch ex As Exception
            ExceptionHandler("CopyColTests", ex, ErrModID)
        End Try
    End Sub

End Class
