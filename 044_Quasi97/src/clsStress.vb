' Keeps an ordered grid of stress items, saves it to and loads it from a database table keyed by
' test ID and setup number, and applies it to the tester hardware around a test. RunStress2 is
' called once per phase. Store mode snapshots every hardware setting an item can change into
' StressParamsSaved and remembers the head. Run mode walks the enabled rows: built-in items go to
' RunSingleStressItem, which records the value each replaced, and custom rows go to CustomStress
' sequences. Restore mode replays the snapshot through RunSingleStressItem. The validation
' functions check values against hardware ranges and write normalized values back into the grid.
' SetDBase must be called before any database method has an effect.
Option Explicit On

Imports System.Runtime.InteropServices

''' <summary>
''' Grouping of Stress Items
''' 
''' </summary>
''' 
<ClassInterface(ClassInterfaceType.AutoDual)>
<ComVisible(True)>
Public Class clsStress

    ''' <summary>
    ''' Prefix passed to ExceptionHandler so logged errors can be traced to this class.
    ''' </summary>
    Private Const ErrModID As String = "clsStress: "
    ''' <summary>
    ''' Set only by SetDBase. While it is Nothing, every database method returns without doing
    ''' anything. Each method opens the connection itself and closes it in a Finally block.
    ''' </summary>
    Private DbPtr As OleDb.OleDbConnection
    ''' <summary>
    ''' Only three values exist: 1 is store, 2 is restore and 3 is run. Every other name is an alias
    ''' of one of them, so RunStress2 and DoRunStressSplit only ever compare against strStoreParams,
    ''' strrestoreparams and strRunStress.
    ''' </summary>
    Public Enum StressMode As Byte
        strStoreParams = &H1
        strrestoreparams = &H2
        strRunStress = &H3
        strStoreStress = strStoreParams
        'other names callers use: before the test (store), during it (run), after it (restore)
        SINIT = strStoreParams
        Load = strStoreParams
        Ramp = strStoreParams
        StressBias = strStoreParams
        Production = strStoreParams
        Run = strRunStress
        Stress = strRunStress
        Check = strRunStress
        SpecifiedStressBeginning = strRunStress
        Unload = strrestoreparams
        Undo = strrestoreparams
        Done = strrestoreparams
        NoStress = strrestoreparams
        Start = strStoreParams
        During = strRunStress
        End_Measure = strrestoreparams
    End Enum
    ''' <summary>
    ''' Head captured in store mode. The Restore Head item returns to it during a run.
    ''' </summary>
    Private RestoreHead As Short
    ''' <summary>
    ''' Set once the custom-sequence descriptions have been appended to StressDescriptionText.
    ''' Without it, each RestoreParameters call would grow the array again.
    ''' </summary>
    Private CustomStressItemsAdded As Boolean
    ''' <summary>
    ''' Cleared at the start of each run and set by the AC/DC write switch items. After the last
    ''' item it decides whether writing is forced off.
    ''' </summary>
    Private WriteOn As Boolean
    ''' <summary>
    ''' Time of the last ValidateAllStressItems call. Store mode compares it with
    ''' SysParams.SystemChangedDate to decide whether re-validation is needed.
    ''' </summary>
    Private LastValidation As DateTime
    ''' <summary>
    ''' Owner delegate for the thread to run when Initiating a Stress
    ''' </summary>
    ''' <remarks></remarks>
    Public Event StressInitiate()
    ''' <summary>
    ''' Owner delegate for the thread to run when Terminating a Stress
    ''' </summary>
    ''' <remarks></remarks>
    Public Event StressTerminate()
    ''' <summary>
    ''' Together with OwnerSetupNumber this selects database rows. When both are set they take
    ''' precedence over the arguments passed to RestoreParameters.
    ''' </summary>
    Public OwnerTestID As String = "" ' current Test ID 
    Public OwnerSetupNumber As Short = 0
    ''' <summary>
    ''' Grid with three positional columns: 0 is the item code, 1 is the value string and 2 is the
    ''' enable flag. All code here addresses the columns by these indexes.
    ''' </summary>
    Public StressList As New clsXarrayShell ' Stress Grid Container
    ''' <summary>
    ''' Display names indexed by built-in item code 0 to 15.
    ''' </summary>
    Public StressText() As String
    Public StressDescriptionText() As String
    ''' <summary>
    ''' Saved-value layer. It is filled in store mode, updated with each replaced value during a
    ''' run, and replayed in restore mode.
    ''' </summary>
    Public StressParamsSaved As clsParamLayer
    ''' <summary>
    ''' Also used as the database table name in every SQL statement and as part of validation
    ''' message labels.
    ''' </summary>
    Public Property ID As [String]

    ''' <summary>
    ''' When this is true and the hardware is in dual-channel mode, RunStress2 skips every phase. It
    ''' also gates the both-channel path in run and restore.
    ''' </summary>
    Public Property EnableDualChannel As Boolean

    ''' <summary>
    ''' Holds "TestID.UserName", built in RestoreParameters. It prefixes the labels of validation
    ''' messages.
    ''' </summary>
    Private OwnerTestString As String = ""

    Sub New()


        ' The order in which the columns are added fixes the positional indexes 0, 1 and 2 used
        ' throughout the class.
        Dim c As DataColumnCollection = StressList.Table.Columns
        ' Private Type StressItem
        c.Add("Stress", GetType(Short)) : c(c.Count - 1).DefaultValue = -1I
        c.Add("Value", GetType([String])) : c(c.Count - 1).DefaultValue = ""
        c.Add("Enable", GetType(Boolean)) : c(c.Count - 1).DefaultValue = False
        If Not CurHdw Is Nothing Then

            Dim SynPresent As Boolean = Synth.Present
        End If
        StressParamsSaved = New clsParamLayer
        ID = "Stress"
        ' ReDim to 15 gives 16 entries, so each index equals its built-in item code. Custom
        ' sequences use codes above 15.
        ReDim StressText(15)
        StressText(0) = "Field (Oe)"
        StressText(1) = "Bias Current (mA)"
        StressText(2) = "Write Current (mA)"
        StressText(3) = "Write AC (ms)"
        StressText(4) = "Write DC (ms)"
        StressText(5) = "Delay (ms)"
        StressText(6) = "Bias Switch"
        StressText(7) = "Write DC Switch" ' 0 - off, 1-Gate
        StressText(8) = "Write AC Switch" ' 0 - off, 1 - On pre-programmed data
        StressText(9) = "Delay (min)"
        StressText(10) = "Preamp Register (Addr,Val)"
        StressText(11) = "Bias On During Write"
        StressText(12) = "AC Field (Oe,Iter)"
        StressText(13) = "Select Head (Hd)"
        StressText(14) = "Restore Head (no value)"
        StressText(15) = "Write Freq (MHz)"


        ' Indexed the same way as StressText. RestoreParameters later appends one entry per custom
        ' sequence after index 15.
        ReDim StressDescriptionText(15)
        StressDescriptionText(0) = _
        "Field is set immediately. Field is not reset prior to running the test."
        StressDescriptionText(1) = _
        "Bias Current is set immediately and can be in mA or mV depending on the tester configuration. Bias Current is not reset prior to running the test."
        StressDescriptionText(2) = _
        "Write Current is programmed immediately. This item does not enable writing, only programs the current for when writing is enabled. Write Current is not reset prior to running the test."
        StressDescriptionText(3) = _
       "Write AC (ms) will enable writing with Write Data On for the defined duration. Once the duration is passed, writing is turned off and the next stress item is executed."
        StressDescriptionText(4) = _
        "Write DC (ms) will enable writing with Write Data Off for the defined duration. Once the duration is passed, writing is turned off and the next stress item is executed."
        StressDescriptionText(5) = _
        "Delay (ms) will delay in the current state for the defined duration. Once the duration is passed the next stress item is executed."
        StressDescriptionText(6) = _
        "Bias Switch 0 will turn bias Off, Bias Switch 1 will turn Bias On. Bias Switch is not reset prior to running the test."
        StressDescriptionText(7) = _
        "Write DC Switch 0 will turn Writing Off, Write DC Switch 1 will turn Writing On with Write Data Off. Writing is turned off prior to running the test if Write Off at End of Test is enabled."
        StressDescriptionText(8) = _
        "Write AC Switch 0 will turn Writing Off, Write AC Switch 1 will turn Writing On with Write Data On. Writing is turned off prior to running the test if Write Off at End of Test is enabled."
        StressDescriptionText(9) = _
        "Delay (min) will delay in the current state for the defined duration. Once the duration is passed the next stress item is executed."
        StressDescriptionText(10) = _
        "Preamp Register(Addr,Val) accepts Hex preamp register programming. Preamp registers are not reset prior to running the test."
        StressDescriptionText(11) = _
        "Bias On During Write = 0 will turn Bias Off when writing. Bias On During Write = 1 will turn Bias On when writing. Bias On During Write is not reset prior to running the test."
        StressDescriptionText(12) = _
        "AC Field (Oe, Iter) will cycle +/- the desired field for the desired number of iterations. Once complete, field is reset."
        StressDescriptionText(13) = _
        "Select Hd (Hd) will select the desired head. Head is not restored prior to running the test."
        StressDescriptionText(14) = _
        "Restore Hd (No Value) will restore the head to the head prior to running stress."
        StressDescriptionText(15) = _
        "Write Frequency (MHz) will program the write data line to the desired frequency. Write Frequency is not reset prior to running the test."

    End Sub

    ''' <summary>
    ''' Returns "SET" when at least one grid row is enabled and "EMPTY" otherwise.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return IIf(HasEnabledStressItems(), "SET", "EMPTY")
    End Function


    ''' <summary>
    ''' Return true if there are any stress items enabled
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HasEnabledStressItems() As Boolean

        ' Reads the Enable column by position. A row whose flag cannot convert, such as DBNull,
        ' raises an exception that is caught and reported as no enabled items.
        Try
            For Each tmpRow As DataRow In StressList.Table.Rows
                If CBool(tmpRow.Item(2)) = True Then
                    Return True

                End If
            Next
            Return False
        Catch
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Suggested values for an item's editor. When RestrictedReturned is True the array is the
    ''' complete list of allowed values; otherwise it is mostly a min/max pair. Codes above 15 are
    ''' delegated to CustomStress. The array starts as a single empty string, so Delay (min) and
    ''' unknown codes return {""}.
    ''' </summary>
    Public Shared Function AvailableChoice(ByRef StressItem As Short, Optional ByRef RestrictedReturned As Boolean = False) As String()
        Dim sChoiceItem() As String

        If StressItem <= 15 Then
            ReDim sChoiceItem(0)
            sChoiceItem(0) = ""
            Dim i As Short
            Select Case StressItem
                Case modMain.itemStress.strBiasSwitch, modMain.itemStress.strDCwriteCurrentSwitch, _
                modMain.itemStress.strACwriteCurrentSwitch, modMain.itemStress.strBiasOnDuringWrite
                    ReDim Preserve sChoiceItem(1)
                    sChoiceItem(0) = CStr(0)
                    sChoiceItem(1) = CStr(1)
                    RestrictedReturned = True
                Case itemStress.strACField
                    ReDim Preserve sChoiceItem(1)
                    ' AC Field values pair a field with an iteration count, "field,iterations".
                    ' For example, the bounds are "0,1" and "MaximumField,10000".
                    sChoiceItem(0) = CStr(0) & (",1")
                    sChoiceItem(1) = CStr(SysParams.MaximumField) & ",10000"
                    RestrictedReturned = False
                Case itemStress.strDelay
                    ReDim Preserve sChoiceItem(1)
                    sChoiceItem(0) = CStr(100)
                    sChoiceItem(1) = CStr(10000)
                    RestrictedReturned = False
                Case itemStress.strDelayMin
                    RestrictedReturned = False
                Case itemStress.strField
                    ReDim Preserve sChoiceItem(1)
                    sChoiceItem(0) = CStr(-SysParams.MaximumField)
                    sChoiceItem(1) = CStr(SysParams.MaximumField)
                    RestrictedReturned = False
                Case itemStress.strFrequency
                    ReDim Preserve sChoiceItem(1)
                    sChoiceItem(0) = CStr(Synth.MinFreq)
                    sChoiceItem(1) = CStr(Synth.MaxFreq)
                    RestrictedReturned = False
                Case itemStress.strSelectHead ' populate the choices
                    ' One choice per head, from "0" to NumberOfHeads-1. For example, 4 heads give
                    ' "0", "1", "2" and "3". Zero heads give an empty array.
                    ReDim sChoiceItem(SysParams.NumberOfHeads - 1)
                    For i = 0 To UBound(sChoiceItem)
                        sChoiceItem(i) = CStr(i)
                    Next i
                    RestrictedReturned = True
                Case itemStress.strPreampRegister
                    ' The array stays at one element holding a default "address,value" pair, which
                    ' is parsed as hex elsewhere.
                    sChoiceItem(0) = "0,0"
                    RestrictedReturned = False ' default is false
                Case itemStress.strReadBias
                    ReDim Preserve sChoiceItem(1)
                    sChoiceItem(0) = CStr(Quasi.MinReadBias)
                    sChoiceItem(1) = CStr(Quasi.MaxReadBias)
                    RestrictedReturned = False ' determine during runtime
                Case itemStress.strWrAC, itemStress.strWrDC
                    ReDim Preserve sChoiceItem(1)
                    ' Write durations are in ms, and their bounds depend on whether a synthesizer
                    ' is present: 0.001 to 100 with one, 1 to 50 without.
                    If Synth.Present Then
                        sChoiceItem(0) = "0.001"
                        sChoiceItem(1) = CStr(100)
                    Else
                        sChoiceItem(0) = CStr(1)
                        sChoiceItem(1) = CStr(50)
                    End If
                    RestrictedReturned = False
                Case itemStress.strWriteCurrent
                    ReDim Preserve sChoiceItem(1)
                    sChoiceItem(0) = CStr(ChanMan.WRSrc.Min)
                    sChoiceItem(1) = CStr(ChanMan.WRSrc.Max)
                    RestrictedReturned = False

                Case Else
                    RestrictedReturned = False

            End Select
        Else
            ' Custom sequence codes are answered entirely by CustomStress.
            sChoiceItem = CustomStress.AvailableChoice(StressItem, RestrictedReturned)
        End If
        Return sChoiceItem
    End Function
    ''' <summary>
    ''' Edits this object in a modal form. The form's reference is cleared and the form disposed
    ''' once the dialog returns, so the form no longer points at this instance.
    ''' </summary>
    Public Sub ShowForm()
        Dim myF As Form = New frmStress
        DirectCast(myF, frmStress).StressCls = Me
        myshowDialog(myF)
        Dim myf2 As frmStress = DirectCast(myF, frmStress)
        myf2.StressCls = Nothing
        myf2.Dispose()

    End Sub

    ''' <summary>
    ''' Removes every stored row for OwnerTestID, narrowed to OwnerSetupNumber when that is nonzero.
    ''' Does nothing when no connection is set.
    ''' </summary>
    Public Sub DeleteStressFromDB()
        If DbPtr Is Nothing Then

        Else
            Try
                DbPtr.Open()
                ' We want to put a new blank record there.

                Dim cmd As New System.Data.OleDb.OleDbCommand("", DbPtr)
                If OwnerSetupNumber <> 0 Then
                    cmd.CommandText = "DELETE * FROM " & ID & " WHERE TestID=? AND SetupNumber = " & OwnerSetupNumber
                Else
                    cmd.CommandText = "DELETE * FROM " & ID & " WHERE TestID=?"

                End If
                ' OLE DB binds parameters by position to the "?" placeholders, not by name. A
                ' Nothing test ID is sent as an empty string.
                cmd.Parameters.AddWithValue("@TestID", If(OwnerTestID, ""))


                cmd.ExecuteNonQuery()
            Catch ex As Exception
                ExceptionHandler("DeleteStressFromDB ", ex, ErrModID)
            Finally
                ' Closing in Finally matters because opening an already-open OleDbConnection
                ' throws, which would break the next database call.
                If DbPtr.State <> ConnectionState.Closed Then
                    DbPtr.Close()
                End If
            End Try
        End If


    End Sub
    ''' <summary>
    ''' Loads the grid for a test. On the first call it extends the description list for custom
    ''' sequences and fills in a missing owner setup number. It then replaces the grid rows with
    ''' database rows ordered by SortIndex.
    ''' </summary>
    Public Sub RestoreParameters(ByVal TestID As String, Optional ByVal SetupNumber As Short = 0)
        ' restore all parameters for the TEST
        Dim i As Short
        Dim SelString As String
        Dim SelTestID As String
        Dim NumOldCustomStress As Short

        Try

            ' First check to see if there are any new CUSTOM STRESS ITEMS
            If Not CustomStressItemsAdded Then
                ' On the first call this is 16, so the array grows to hold custom sequence i at
                ' index 16+i, matching its item code.
                NumOldCustomStress = CShort(UBound(StressDescriptionText) + 1)
                ReDim Preserve StressDescriptionText(NumOldCustomStress + CustomStress.MAXCUSTOMSTRESSITEM)
                ' Now go through and tack the remaining items
                For i = 0 To CustomStress.MAXCUSTOMSTRESSITEM
                    ' The descriptions capture each sequence's enabled state at this moment only.
                    ' They are not rebuilt on later calls because of CustomStressItemsAdded.
                    If CustomStress(i) = True Then
                        StressDescriptionText(i + NumOldCustomStress) = "This stress sequence is defined in the System | Stress form." & Chr(13) & " This stress sequence is currently enabled on the System | Stress form."
                    Else
                        StressDescriptionText(i + NumOldCustomStress) = "This stress sequence is defined in the System | Stress form." & Chr(13) & " This stress sequence is currently disabled on the System | Stress form."
                    End If
                Next i
                CustomStressItemsAdded = True
            End If

            ' Fills the owner setup from the current test when no setup was given and the owner is
            ' incomplete. If reading the setup fails, it falls back to setup 1.
            If SetupNumber = 0 And (OwnerTestID = "" Or OwnerSetupNumber < 1) Then
                Try
                    OwnerSetupNumber = CShort(gModMain.CurTestNet.Setup)
                Catch
                    OwnerSetupNumber = 1
                End Try

            End If

        Catch ex As Exception
            ExceptionHandler("Restoreparameters ", ex, ErrModID)
        End Try

        ' When the owner test is found, its ID and user name form OwnerTestString for later
        ' validation labels.
        Dim t As TestShell = Quasi.TestObj(OwnerTestID, OwnerSetupNumber)
        If t IsNot Nothing Then
            OwnerTestString = t.TestID & "." & t.UserName
        End If

        ' Chooses the rows to load. A complete owner overrides the arguments; otherwise the TestID
        ' argument is used, narrowed by SetupNumber when nonzero. Example: with OwnerTestID "",
        ' TestID "T1" and SetupNumber 2, the filter is "TestID=? AND SetupNumber=2".
        If OwnerTestID <> "" And OwnerSetupNumber > 0 Then
            SelString = "TestID=? AND SetupNumber=" & OwnerSetupNumber
            SelTestID = OwnerTestID
        Else
            SelString = "TestID=?"
            SelTestID = TestID
            If SetupNumber <> 0 Then
                SelString = SelString & " AND SetupNumber=" & SetupNumber
            End If
        End If

        If DbPtr Is Nothing Then

        Else
            Try
                Dim cmd As New System.Data.OleDb.OleDbCommand("SELECT * FROM " & ID & " WHERE " & SelString & " ORDER BY SortIndex", DbPtr)
                cmd.Parameters.AddWithValue("@TestID", If(SelTestID, ""))
                DbPtr.Open()


                Dim reader As System.Data.OleDb.OleDbDataReader = cmd.ExecuteReader


                ' The grid is cleared only after the reader opens, so a failing query leaves the
                ' previous rows in place. A failure while reading leaves the grid partly filled.
                StressList.Table.Rows.Clear()

                While reader.Read
                    ' The database columns Parameter, Val and Enable map positionally onto grid
                    ' columns 0, 1 and 2.
                    StressList.Table.Rows.Add(CShort(reader.Item("Parameter")), reader.Item("Val"), reader.Item("Enable"))
                End While
            Catch ex As Exception
                ExceptionHandler("RestoreParameters ", ex, ErrModID)
            Finally
                If DbPtr.State <> ConnectionState.Closed Then
                    DbPtr.Close()
                End If
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Replaces the stored rows for a test: deletes them, then inserts one row per grid row with
    ''' SortIndex equal to the row position, so RestoreParameters reads them back in the same order.
    ''' Setup 0 deletes across all setups and inserts rows without a setup number.
    ''' </summary>
    Public Sub StoreParametersNew(ByRef TestID As String, ByRef SetupNumber As Short)
        If DbPtr Is Nothing Then

        Else
            Try
                DbPtr.Open()
                ' for now we will only allow STRESS GRID operations on the current setup
                Dim i As Short
                Dim cmd As New System.Data.OleDb.OleDbCommand("", DbPtr)
                If SetupNumber <> 0 Then
                    cmd.CommandText = "DELETE * FROM " & ID & " WHERE TestID=? AND SetupNumber = " & SetupNumber
                    cmd.Parameters.AddWithValue("@TestID", If(TestID, ""))
                    cmd.ExecuteNonQuery()

                    Dim cmd2 As New System.Data.OleDb.OleDbCommand("", DbPtr)
                    For i = 0 To CShort(StressList.Upperbound(1))
                        cmd2.CommandText = "INSERT INTO " & ID & _
                        " (TestID,Parameter,Val,Enable,SetupNumber,SortIndex) VALUES (?, " & _
                        StressList.Item(i, 0) & ", ?, " & StressList.Item(i, 2) & ", " & SetupNumber & ", " & CStr(i) & ")"
                        ' The command object is reused for every row, so its parameters must be
                        ' cleared before each row's values are added.
                        cmd2.Parameters.Clear()
                        cmd2.Parameters.AddWithValue("@TestID", If(TestID, ""))
                        cmd2.Parameters.AddWithValue("@Val", Convert.ToString(StressList.Item(i, 1)))
                        cmd2.ExecuteNonQuery()

                    Next
                Else

                    ' With no setup number, every row for the test across all setups is deleted
                    ' before the new rows are inserted.
                    cmd.CommandText = "DELETE * FROM " & ID & " WHERE TestID=?"
                    cmd.Parameters.AddWithValue("@TestID", If(TestID, ""))

                    Dim cmd2 As New System.Data.OleDb.OleDbCommand("", DbPtr)
                    cmd.ExecuteNonQuery()

                    For i = 0 To CShort(StressList.Upperbound(1))
                        cmd2.CommandText = "INSERT INTO " & ID & _
                        "(TestID,Parameter,Val,Enable,SortIndex) VALUES (?, " & _
                        StressList.Item(i, 0) & ", ?, " & StressList.Item(i, 2) & ", " & CStr(i) & ")"
                        cmd2.Parameters.Clear()
                        cmd2.Parameters.AddWithValue("@TestID", If(TestID, ""))
                        cmd2.Parameters.AddWithValue("@Val", Convert.ToString(StressList.Item(i, 1)))
                        cmd2.ExecuteNonQuery()
                    Next
                End If

            Catch ex As Exception
                ExceptionHandler("StoreParametersNew ", ex, ErrModID)
            Finally
                If DbPtr.State <> ConnectionState.Closed Then
                    DbPtr.Close()
                End If

            End Try
        End If

    End Sub


    ''' <summary>
    ''' Saves the grid under the owner's test and setup. When the owner is incomplete it uses the
    ''' current test instead, with setup 1 if the setup cannot be read, and saves nothing when there
    ''' is no current test.
    ''' </summary>
    Public Sub StoreParameters()
        ' Update the test ID numbers if they are not correct
        ' Go through and see what setup number we are operating on.
        Dim SetupNumber As Short = 0
        Dim TestID As String = ""

        ' check if current test object is there
        If OwnerSetupNumber < 1 Or OwnerTestID = "" Then
            If gModMain.CurTestNet Is Nothing Then ' no curtest, so no item that can be stored
                Exit Sub
            End If

            Try
                ' error in some executables
                SetupNumber = CShort(gModMain.CurTestNet.Setup)
            Catch
                SetupNumber = 1
            End Try
            TestID = gModMain.CurTestNet.TestID

        Else
            TestID = OwnerTestID
            SetupNumber = OwnerSetupNumber

        End If
        StoreParametersNew(TestID, SetupNumber)

    End Sub

    ''' <summary>
    ''' Run the stress in the grid
    ''' </summary>
    ''' <param name="Mode">
    ''' =1 store current parameters
    ''' =2 restore parameters
    ''' </param>
    ''' <remarks></remarks>
    <Obsolete("use runstress2")> _
    Public Sub RunStress(ByRef mode As Short)
        ' obsolete...
        RunStress2(CType(mode, StressMode))
    End Sub
    ''' <summary>
    ''' Entry point for the three phases. Store must run before run and restore, because both of
    ''' those depend on StressParamsSaved and RestoreHead filled in store mode.
    ''' </summary>
    Public Sub RunStress2(mode As StressMode)
        Static regcurr As Boolean
        Static FieldValues(1) As Single
        Try

            ' When this instance is dual-channel enabled and the hardware is in dual-channel mode,
            ' every phase is skipped.
            If EnableDualChannel And CurHdw.DualChanMode Then
                Exit Sub
            End If

            Select Case mode
                Case StressMode.strStoreParams
                    ' Re-validates only when the system changed after the last validation.
                    ' Example: a change at 10:00:05 and a validation at 10:00:00 give a DateDiff
                    ' of -5, so validation runs. AndAlso keeps ValidateAllStressItems, which
                    ' restamps LastValidation, from running otherwise. On failure the normalized
                    ' values are saved, the test is aborted and no snapshot is taken.
                    If SysParams.SystemChanged And DateDiff(DateInterval.Second, SysParams.SystemChangedDate, Me.LastValidation) < 0 AndAlso Not ValidateAllStressItems() Then
                        gUserMsgBox("One or more of your system parameters was changed." & Chr(13) & _
                                    "Stress/Preconditioning Parameters were updated. " & Chr(13) & _
                                       "Please make sure that they are valid .", MsgBoxStyle.Information, _
                                       "Quasi 97", 0)
                        StoreParameters()
                        Quasi.AbortTest = True
                        Exit Sub
                    End If

                    ' Snapshots the current value of each kind of parameter a built-in item can
                    ' change. Only the preamp register entry is added with True as its second
                    ' argument.
                    Dim Success As Boolean = True
                    ' store parameters to be stressed...
                    Success = StressParamsSaved.AddParam(itemStress.strField, False) And Success
                    Success = StressParamsSaved.AddParam(itemStress.strWriteCurrent, False) And Success
                    Success = StressParamsSaved.AddParam(itemStress.strBiasSwitch, False) And Success
                    Success = StressParamsSaved.AddParam(itemStress.strFrequency, False) And Success
                    Success = StressParamsSaved.AddParam(itemStress.strBiasOnDuringWrite, False) And Success
                    Success = StressParamsSaved.AddParam(itemStress.strSelectHead, False) And Success
                    Success = StressParamsSaved.AddParam(itemStress.strPreampRegister, True) And Success
                    Success = StressParamsSaved.AddParam(itemStress.strReadBias, False) And Success
                    Success = StressParamsSaved.AddParam(itemStress.strACwriteCurrentSwitch, False) And Success
                    Success = StressParamsSaved.AddParam(itemStress.strDCwriteCurrentSwitch, False) And Success
                    ' Remembered so that the Restore Head item can return to this head during the
                    ' run.
                    RestoreHead = Quasi.CurrentHead
                    ' Now store all of the stress parameters
                    ' Note that we will have to restore the parameters manually
                    ' since ACTION- form is out of reach of this module
                    CustomStress.StoreCustomStressParameters(StressParamsSaved)


                Case StressMode.strrestoreparams, StressMode.strRunStress

                    ' A run is skipped once the test is aborted, but restore still proceeds so the
                    ' saved settings are put back.
                    If mode = StressMode.strRunStress And Quasi.AbortTest Then
                        Exit Sub ' // might cause a crash, but....
                    End If
                    ' In run mode, StressBothChannels and servo mode are switched on before any
                    ' item is applied, so Read Bias items address both channels. In restore mode
                    ' they are switched off only after the saved values are replayed. Reversing
                    ' either order would apply items with the wrong channel setting.
                    If Quasi.CaptureBothChannels And EnableDualChannel Then
                        If TConfig.Feat.DualChannelTooling Then

                            Dim ser As Boolean = BarG3.SelectChannel
                            If mode = StressMode.strRunStress Then
                                If Quasi.CaptureBothChannels Then
                                    CurHdw.StressBothChannels = True
                                    BarG3.ServoMode = True
                                End If
                                DoRunStressSplit(mode, regcurr)
                            Else
                                DoRunStressSplit(mode, regcurr)
                                If CurHdw.StressBothChannels Then
                                    BarG3.ServoMode = False
                                End If
                                CurHdw.StressBothChannels = False
                            End If
                        Else
                            DoRunStressSplit(mode, regcurr)
                        End If
                    Else
                        DoRunStressSplit(mode, regcurr)
                    End If

            End Select

            ' back to being your sweet self

        Catch ex As Exception
            ' The original exception is logged and the status cleared. A generic exception is then
            ' thrown so the caller still sees that the phase failed.
            ExceptionHandler(ID & ":RunStress", ex, ErrModID)
            gStatus.Clear()
            Throw New Exception("RunStress Error")

        End Try
    End Sub

    ''' <summary>
    ''' Dispatches run or restore. The enum arrives as Short, and its values 1, 2 and 3 are compared
    ''' directly. With an empty grid both phases do nothing, even though store mode still took a
    ''' snapshot.
    ''' </summary>
    Private Sub DoRunStressSplit(ByRef mode As Short, ByRef regchanged As Boolean)
        ' helper procedure for dataed-up code
        Dim i As Short
        Dim nextEvent As String
        Dim done As Boolean
        Dim strID As Short
        Try
            If StressList.Count(1) = 0 Then
                Exit Sub ' no stress items
            End If

            If mode = StressMode.strRunStress Then
                DoRunStress(regchanged)
            ElseIf mode = StressMode.strrestoreparams Then ' restore all the parameters
                ' restore the stress parameters
                '****************************************************
                ' Note that we will have to restore the parameters manually
                ' since ACTION- form is out of reach of this module.
                ' Also, we will have to restore the preampregisters manually!
                For i = 1 To StressParamsSaved.TotalEvents
                    ' Replays saved events 1 to TotalEvents. Only events with built-in IDs (15 or
                    ' less) pass through RunSingleStressItem. RestoreParam hands back successive
                    ' values of an event until done, and a negative strID means there is nothing
                    ' to apply for that value.
                    If StressParamsSaved.EventID(i) <= 15 Then ' normal stress item
                        done = False
                        Do While Not done
                            nextEvent = StressParamsSaved.RestoreParam(i, strID, done)
                            If strID >= 0 Then
                                ' The value RunSingleStressItem writes back into nextEvent is
                                ' discarded here, because restoring records nothing further.
                                RunSingleStressItem(strID, nextEvent)
                            End If
                        Loop ' !done
                    End If
                Next i
                ' Custom sequences restore their own saved entries after all built-in ones.
                CustomStress.RestoreCustomStressParameters(StressParamsSaved)

            End If
        Catch ex As Exception
            ExceptionHandler("Stress:DoRunStressSplit", ex, ErrModID)
        End Try

    End Sub

    ' Actual run stress procedure
    Private Sub DoRunStress(ByRef regchanged As Boolean)
        ' Static, so it persists between calls on this instance. While a custom sequence is
        ' running, a nested DoRunStress on this instance returns when it reaches a custom row.
        Static running_customstress As Boolean

        Try
            ' Cleared per run so that only write switches set in this run can trigger the
            ' write-off step at the end.
            WriteOn = False ' set write on to false
            RaiseEvent StressInitiate() ' raise the stress initiate event
            Dim i As Short
            Dim n As Short
            Dim j As Short
            Dim nextEvent As String
            ' Rows are applied in grid order, and rows whose Enable column is false are skipped.
            For i = 0 To CShort(StressList.Upperbound(1))
                If CBool(StressList.Item(i, 2)) Then

                    ' now send the item away to be stressed
                    If StressList.Item(i, 0) <= itemStress.strFrequency Then
                        ' nextEvent is a copy of the row value, so the grid itself is unchanged.
                        ' After the call it holds the prior hardware value ("0" for the write
                        ' switches, and the input unchanged for timed items). That value is then
                        ' recorded with ChangeParam for restore.
                        nextEvent = CStr(StressList.Item(i, 1))
                        ' STRESS LIST OVERWRITTEN WITH CURRENT PARAMHANDLER PARAMETER

                        RunSingleStressItem(StressList.Item(i, 0), nextEvent)
                        ' put the current values on the list still
                        StressParamsSaved.ChangeParam(StressList.Item(i, 0), nextEvent)
                    Else ' check for customstress
                        ' Maps item codes above strFrequency to custom sequence indexes. The code
                        ' one above strFrequency gives j = 0.
                        j = CShort(CShort(StressList.Item(i, 0)) - itemStress.strFrequency - 1)
                        If running_customstress Then ' can't run stress item while running stress item
                            Exit Sub
                        End If
                        If j >= 0 And j <= CustomStress.MAXCUSTOMSTRESSITEM Then ' custom stress
                            running_customstress = True
                            If CustomStress(j) Then ' check if stress item is enabled
                                ' For a custom row, the Value column is a repeat count; "3" runs
                                ' the sequence three times. The shared saved layer is lent to the
                                ' sequence for each run and detached afterward.
                                For n = 1 To CShort(StressList.Item(i, 1))
                                    CustomStress.GetStress(j).StressParamsSaved = StressParamsSaved
                                    CustomStress.GetStress(j).RunStress2(StressMode.strRunStress)
                                    CustomStress.GetStress(j).StressParamsSaved = Nothing
                                Next
                            End If
                            running_customstress = False
                        ElseIf CBool(StressList.Item(i, 2)) Then ' commit preprogrammed events
                            ' Codes beyond the custom sequence range are passed with their code
                            ' and value to CustomStress.RunExternalCustomStress.
                            CustomStress.RunExternalCustomStress(StressParamsSaved, StressList.Item(i, 0), StressList.Item(i, 1))
                        End If

                    End If
                End If
            Next i
            ' check if the writeoff after stress is on
            If WriteOn And SysParams.WriteOffAfterStress Then
                ' Change the writeOn mode to "solo" but don't tell the owner
                CurHdw.OscSwitch = False
                CurHdw.PrWrRdMode = PrWrModes.prmRead

            End If
            ' Raised only when the loop finishes without an exception or an early return.
            RaiseEvent StressTerminate()
        Catch ex As System.Exception
            ExceptionHandler("DorunStress", ex, ErrModID)
        End Try
        ' Clears the guard after an exception so later runs on this instance can start custom
        ' sequences again.
        running_customstress = False
    End Sub
    ''' <summary>
    ''' Applies one built-in item to the hardware. Items that change a lasting setting replace
    ''' StressParam with the previous value so it can be restored. Timed items and AC Field leave
    ''' StressParam as it was.
    ''' </summary>
    Private Sub RunSingleStressItem(ByRef StrID As Short, ByRef StressParam As String)
        ' From the stress list (StressParam), the appropriate StressItem is called.  Then, the value is set and if the parameter type is not permanent, it is reset. Stressparam is overwritten with the current value.
        ' InPut Variable types: StrID -integer related to the stress item.  StressParam -standardized string to hold the value to be sent by the paramhandler.
        Dim tmp As String, tmpstr() As String = New String(1) {}, WaitForTimeTime As Object
        Dim chartmp As String
        Dim i, j As Short
        Dim wrt As Single
        Dim tmpVal As Single

        Select Case StrID
            Case itemStress.strField
                tmp = CStr(CurHdw.GetField(CurHdw.FieldChannel))
                CurHdw.SetField(CurHdw.FieldChannel, CSng(StressParam))
                StressParam = tmp
            Case itemStress.strReadBias
                ' The saved value is "ch0;ch1", and the input is "a" or "a;b". In both-channel
                ' mode a single value goes to channel index 2, and a pair sets channels 0 and 1
                ' separately. Otherwise a single value is copied to both slots, so "0.5" becomes
                ' {"0.5","0.5"}, and only the MR channel's slot is applied.
                tmp = CurHdw.GetReadBias(0) & ";" & CurHdw.GetReadBias(1)
                tmpstr(0) = ParseNext(StressParam, ";")
                tmpstr(1) = ParseNext(StressParam, ";")
                If CurHdw.StressBothChannels Then
                    If tmpstr(1) = "" Then
                        CurHdw.SetBias(2, myCDbl(tmpstr(0)))
                    Else
                        CurHdw.SetBias(0, myCDbl(tmpstr(0)))
                        CurHdw.SetBias(1, myCDbl(tmpstr(1)))
                    End If
                Else
                    If tmpstr(1) = "" Then
                        tmpstr(1) = tmpstr(0)
                    End If
                        CurHdw.SetBias(CurHdw.MRChannel, myCDbl(tmpstr(CurHdw.MRChannel)))
                End If
                StressParam = tmp
            Case itemStress.strWriteCurrent
                tmp = CStr(ChanMan.WRSrc.Level(2))

                ChanMan.WRSrc.Level(2) = myCDbl(StressParam)
                StressParam = tmp
            Case itemStress.strWrAC

                Synth.SetSynthBiasControl(True, CurHdw.BiasOnDuringWrite, -2, -2)
                ' The duration in ms is multiplied by 1000 before being passed, so 2.5 becomes
                ' 2500. Synthesizer bias control is switched on just before the write and off just
                ' after.
                CurHdw.WriteACDuration(CSng(1000 * myCDbl(StressParam)))
                Synth.SetSynthBiasControl(False, CurHdw.BiasOnDuringWrite, -2, -2)

            Case itemStress.strWrDC
                Synth.SetSynthBiasControl(True, CurHdw.BiasOnDuringWrite, -2, -2)

                CurHdw.WriteDCDuration(CSng(myCDbl(StressParam) * 1000))
                Synth.SetSynthBiasControl(False, CurHdw.BiasOnDuringWrite, -2, -2)

            Case itemStress.strDelay
                Dim stopwatch As New CStopWatchMM
                stopwatch.Reset()

                ' The wait stops 4 ms short of the target, and DoEvents is called only while more
                ' than 25 ms remain. Example: for 100 ms, the UI is pumped until 75 ms have
                ' elapsed, then the loop spins until 96 ms. Setting AbortTest ends the wait early.
                While stopwatch.ElapsedMilliseconds < myCDbl(StressParam) - 4 And Not Quasi.AbortTest
                    If (myCDbl(StressParam) - stopwatch.ElapsedMilliseconds) > 25 Then
                        System.Windows.Forms.Application.DoEvents()
                    End If

                End While

            Case itemStress.strBiasSwitch
                ' A Boolean converted to Short gives -1 for True and 0 for False. Negating the
                ' result turns the restore value into "1" or "0".
                tmp = CStr(CShort(CurHdw.BiasSwitch))
                CurHdw.BiasSwitch = (myCDbl(StressParam) <> 0)
                StressParam = CStr(-1 * CDbl(tmp))

            Case itemStress.strFrequency
                tmp = CStr(Synth.Frequency)
                Synth.Frequency = myCDbl(StressParam)
                StressParam = tmp

            Case itemStress.strACwriteCurrentSwitch
                ' A value of 1 turns writing on and 0 turns it off. PrWrRdMode becomes |value-1|,
                ' so 1 gives 0 and 0 gives 1. The restore value is always "0", so a restore turns
                ' writing off. The AC switch also drives the oscillator; the DC switch below
                ' always keeps it off.
                WriteOn = (myCDbl(StressParam) * -1 <> 0)
                tmp = CStr(0)
                CurHdw.OscSwitch = (myCDbl(StressParam) * -1 <> 0)
                CurHdw.PrWrRdMode = CShort(Math.Abs(myCDbl(StressParam) - 1))
                StressParam = tmp
            Case itemStress.strDCwriteCurrentSwitch
                WriteOn = (myCDbl(StressParam) * -1 <> 0)
                tmp = CStr(0)
                CurHdw.OscSwitch = False
                CurHdw.PrWrRdMode = CShort(Math.Abs(myCDbl(StressParam) - 1))

                StressParam = tmp
            Case itemStress.strDelayMin
                WaitForTimeTime = Now
                ' Minutes are converted to seconds, so 0.5 waits 30 s. DateDiff counts whole
                ' second boundaries, and setting AbortTest ends the wait early.
                While (DateDiff(DateInterval.Second, CDate(WaitForTimeTime), Now) < myCDbl(StressParam) * 60) And Not Quasi.AbortTest
                    System.Windows.Forms.Application.DoEvents()
                End While

            Case itemStress.strPreampRegister ' From Preamper Register
                ' The register is read before it is written, so the restore value is
                ' "address,currentHex" for the same address.
                tmp = GetRegisterDetailed(StressParam)
                SetRegisterDetailed(StressParam)
                StressParam = tmp
            Case itemStress.strBiasOnDuringWrite
                tmp = CStr(CShort(CurHdw.BiasOnDuringWrite))
                ' The same -1/0 sign conversion as the Bias Switch item.
                CurHdw.BiasOnDuringWrite = (-1 * myCDbl(StressParam) <> 0)
                StressParam = CStr(-1 * myCDbl(tmp))
            Case itemStress.strACField
                ' The value is "field,iterations". For example, "50,3" applies +50 and then -50
                ' three times without settling delays, then sets the field to 0.
                chartmp = StressParam
                wrt = CSng(ParseNext(chartmp, ","))
                j = CShort(chartmp)
                For i = 1 To j
                    CurHdw.SetFieldNoDelay(CurHdw.FieldChannel, wrt)
                    CurHdw.SetFieldNoDelay(CurHdw.FieldChannel, -1 * wrt)
                Next i
                CurHdw.SetField(CurHdw.FieldChannel, 0) ' force the field to be equal to zero when done
            Case itemStress.strSelectHead
                tmp = CStr(Quasi.CurrentHead) ' current head
                ' PreHeatTime is zeroed only for the head change and then put back, so the head
                ' switch happens with preheat time 0. The previous head becomes the restore value.
                tmpVal = SysParams.PreHeatTime
                SysParams.PreHeatTime = 0
                Quasi.CurrentHead = CShort(myCDbl(StressParam))
                SysParams.PreHeatTime = tmpVal

                StressParam = tmp
            Case itemStress.strRestoreHead
                ' Uses the head captured in store mode. StressParam is left unchanged.
                Quasi.CurrentHead = RestoreHead
        End Select
    End Sub


    ''' <summary>
    ''' Ptr collects failures, and ValidateItem's result is inverted into it. Param may be
    ''' rewritten, as for AC Field. Any parse exception is logged and returns False. Built-in codes
    ''' without a case validate as True.
    ''' </summary>
    Public Shared Function ValidateStressParameter(ByVal StrItem As Short, ByRef Param As String, ByVal Label As String) As Boolean
        ' Validates a parameter corresponding to a stress item

        ' it will return false on any error - so, you know....
        Dim Ptr As Boolean
        Dim ParamStr As String
        Try

            Dim tmpDbl As Double
            Select Case StrItem
                Case itemStress.strReadBias
                    ChanMan.DCChannel.ValidateBias(Param, (Label & "Read Bias"))

                Case itemStress.strField
                    ' The range is symmetric around zero, using the absolute value of
                    ' MaximumField.
                    Ptr = Not ValidateItem(Single.Parse(Param), (Label & "Field"), (-System.Math.Abs(SysParams.MaximumField)), System.Math.Abs(SysParams.MaximumField))
                        'modify for custom Field Range
                Case itemStress.strWriteCurrent
                    If ChanMan.WRSrc IsNot Nothing Then
                        tmpDbl = Single.Parse(Param)
                        Ptr = Not ValidateItem(tmpDbl, (Label & "Write Current"), ChanMan.WRSrc.Min, ChanMan.WRSrc.Max)
                    End If
                Case itemStress.strDelay
                    Ptr = Not ValidateItem(Single.Parse(Param), Label & "Delay", CSng(5), CSng(10000))
                Case itemStress.strWrAC, itemStress.strWrDC

                    If Synth.Present Then
                        tmpDbl = Single.Parse(Param)
                            Ptr = Not ValidateItem(tmpDbl, (Label & "Write AC"), 0.0001, 1700.0)
                    Else
                        Ptr = Not ValidateItem(Single.Parse(Param), Label & "Write AC", CSng(1), CSng(50))
                    End If
                Case itemStress.strFrequency
                    If Synth.Present Then
                        tmpDbl = Single.Parse(Param)
                        ' Without a synthesizer the frequency is not checked, so any value is
                        ' accepted.
                        Ptr = Not ValidateItem(tmpDbl, (Label & "Write Frequency"), 12.5, 400.0)
                    End If
                Case itemStress.strACField ' do validation for CW field format
                    ' Example: "50,3" splits into ParamStr "50" and Param "3". The field and the
                    ' iteration count are each checked, any failure is kept through Or, and Param
                    ' is rebuilt as "50,3".
                    ParamStr = ParseNext(Param, ",")
                    Ptr = Not ValidateItem(Single.Parse(ParamStr), (Label & "Maximum Field"), CSng(0), (SysParams.MaximumField))
                    Ptr = Ptr Or Not ValidateItem(Single.Parse(Param), "Maximum Iterations", CSng(1), CSng(10000))
                    Param = ParamStr & "," & Param
                Case itemStress.strSelectHead ' Head selection
                    Ptr = Not ValidateItem(Single.Parse(Param), Label & "Head Select", CSng(0), CSng(SysParams.NumberOfHeads - 1))
                Case Else
                    ' Codes above strFrequency are checked by CustomStress, which receives an
                    ' empty string as its third argument.
                    If StrItem > itemStress.strFrequency Then
                        Ptr = Not CustomStress.ValidateStressParameter(StrItem, Param, "", Label)
                    End If
            End Select

            Return Not Ptr
        Catch ex As Exception
            ExceptionHandler(Label & ":ValidateStressParameter", ex, ErrModID)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Validates every row without stopping at the first failure, because And evaluates both sides.
    ''' It writes each possibly rewritten value back into the grid. LastValidation is stamped even
    ''' when validation fails.
    ''' </summary>
    Public Function ValidateAllStressItems() As Boolean
        Dim myBool As Boolean = True
        Dim tparam As String = ""
        For Each tmprow As DataRow In StressList.Table.Rows
            tparam = CStr(tmprow(1))
            myBool = myBool And ValidateStressParameter(CShort(tmprow(0)), tparam, OwnerTestString & "." & ID & ":")
            tmprow(1) = tparam
        Next

        Me.LastValidation = Now()

        Return myBool
    End Function
    ''' <summary>
    ''' For an "address,value" hex string, reads the register at that address and returns
    ''' "address,currentHex". Example: "1A,05" reads register 0x1A; if it holds 7, the result is
    ''' "1A,7". ToString("X") adds no leading zeros.
    ''' </summary>
    Public Function GetRegisterDetailed(ByRef StrParam As String) As String
        Dim Result As String = ""
        Dim tmps As String
        tmps = StrParam
        If tmps <> "" Then
            Result = ParseNext(tmps, ",")
            tmps = CStr(CInt(TConfig.PreampIC.GetRegister(Short.Parse(Result, Globalization.NumberStyles.HexNumber)))) ' convert from integer to string for PARAMHANDLER
        End If
        Result = Result & "," & CInt(tmps).ToString("X")
        Return Result
    End Function
    Public Sub SetRegisterDetailed(ByRef StrParam As String)
        Dim tmps As String
        Dim tmpi As Integer
        tmps = StrParam ' we pass the combined string to the function
        If tmps <> "" Then
            Dim currparam As String = ParseNext(tmps, ",")
            ' The value part is parsed as hex, and the register is written only when the value
            ' fits in a Short, up to 7FFF. Larger values are skipped without an error. Example:
            ' "1A,05" writes 5 to register 0x1A.
            tmpi = Integer.Parse(tmps, Globalization.NumberStyles.HexNumber)
            If tmpi <= Short.MaxValue Then
                TConfig.PreampIC.SetRegister(Short.Parse(currparam, Globalization.NumberStyles.HexNumber), CShort(tmpi And &HFFFFFFFF))
            End If
        End If

    End Sub
    ''' <summary>
    ''' An empty path closes and drops the connection, which disables all database methods. Any
    ''' other path creates a new connection with that data source. The connection is not opened
    ''' here, because each database method opens and closes it itself.
    ''' </summary>
    Public Sub SetDBase(ByVal DbStr As String, Optional ByRef AllSetups As Object = Nothing)
        ' Call the dbase

        Dim dbs1 As New System.Data.OleDb.OleDbConnectionStringBuilder
        dbs1.Provider = "Microsoft.ACE.OLEDB.12.0"

        Try
            If DbStr = "" Then
                If Not DbPtr Is Nothing Then
                    If DbPtr.State <> ConnectionState.Closed Then
                        DbPtr.Close()
                    End If
                End If
                DbPtr = Nothing
            Else

                DbPtr = New System.Data.OleDb.OleDbConnection
                dbs1.DataSource = DbStr
                DbPtr.ConnectionString = dbs1.ConnectionString
            End If

        Catch ex As System.Exception
            ExceptionHandler(ex.Source & " ", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Instance overload hidden from COM. It builds the message label from OwnerTestString and ID.
    ''' </summary>
    <ComVisible(False)>
    Public Function ValidateStressParameter(ByVal StrItem As Short, ByRef Param As String) As Boolean
        Return ValidateStressParameter(StrItem, Param, OwnerTestString & "." & ID & ": ")
    End Function

End Class
