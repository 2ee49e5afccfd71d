Option Strict Off
Option Explicit On
Imports System.Data.OleDb


#Region "Custom Stress"

''' <summary>
''' Exposed to COM with an AutoDual class interface, so COM clients bound to this class depend on
''' the order and signatures of its public members. Adding, removing or reordering them changes that
''' interface.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class clsCustomStress
    '*********************************************************************************
    'Input  : None
    'Output : None
    'Comment: Object that creates list of available custom stress parameters based on the
    '         information existing in the database used by the current QSP. It also
    'runs custom stress that can be either predefined (shipped with Quasi97) or
    'user programmed added to the code
    '
    'Main properties:
    '
    'SetDBase
    'CountStress
    'GetStress
    'GetName
    'Main methods
    'RestoreParameters
    'StoreParameters
    'StoreCustomStressParameters
    'RestoreCustomStressParameters
    'RunExternalCustomStress
    'ValidateStressParameter
    'GetDescriptionFromName
    'CreateLogArray
    'UnregisterStressParameter
    'StressIDByUniqueID
    'AvailableChoice
    'RegisterStressParameter
    'RunStress
    '
    'User-defined custom stress should
    'also be a class and need to implement a series of official methods, event and properties
    '
    '
    '
    'Called by : clsHardware, clsParamLayer
    'History   : 1-24-01 basic functional version
    '  : 29.10.2014 v.6.9.8
    '*********************************************************************************
    Private Const ErrModID As String = "clsCustomStress: "
    ''' <summary>
    ''' Array indexes 0 to MAXCUSTOMSTRESS hold the ten built-in custom stress items, which are
    ''' stress IDs 16 to 25. Externally registered items are appended from index 10 (stress ID 26)
    ''' upward. This is why IDs above 25 are treated as dynamic elsewhere.
    ''' </summary>
    Public Const MAXCUSTOMSTRESS As Short = 9
    Private Structure StressItemType
        Dim Stress As clsStress
        Dim name As String
        Dim enabled As Boolean
        Dim External As Boolean
        Dim UniqueID As Short ' this is the unique ID returned by the RegisterStressParameter
        'Stress ID is defined as (16+array index)
        'We use this Unique ID for external stress to call back the stress
        Dim AvailChoice() As String
        Dim RestrictedChoice As Boolean
        Dim ModName, EventName As String
    End Structure
    'these two are not Quasi97 standards--it is uniformed to the VB standards for events
    Public Event RunStress(ByVal mode As Short, ByVal EventID As Short, ByRef StressParam As String)
    'Restoration of the all stress parameters in the custom dialog
    'was not done properly in the previous versions
    'This was done because it was too cubersome to take into
    'account all differences between different custom
    'stress options.
    'In the current version we made a big effort to do
    'better job
    'However in very rare cases (like with User-defined
    'custom starts) such a thing will be impossible to
    'implement. In such a case a user defined
    'custom stress class has to define a public sub called
    'RestoreParametersSub.
    'The class has been modified to call it
    'if exists
    Public Event ValidateStressParam(ByVal EventID As Short, ByRef StressParam As String, ByRef IsValidParam As Boolean)
    Public Event RestoreParameters()

    Private CustStressItems() As StressItemType
    ''' <summary>
    ''' Unique IDs are handed out in sequence and wrap from 32000 back to 1000. They stay with a
    ''' registered item when its array position changes. Stress IDs do not, because they are derived
    ''' from the position.
    ''' </summary>
    Private NextUniqueStressID As Short = 1000 'The idea is that each registered parameter is assigned
    '''' Unique ID, while the StressID is only useful in the current session. StressID is used
    '''' to code stress in the DB and it has to be unique and it cannot be less than 16 since
    '''' the low IDs are reserved for internal Quasi97 stress. The Unique ID runs from 1000 to 32000.

    Private CurParamLayer As clsParamLayer
    'The key in the following collection is a string. The string reprsesnts the name of the dynamic stress parameter
    Private SItembyName As New Collection
    'The key in this collection is the unique stress ID, and elements are array indexes from
    'in the CustStressItems array
    Private SItembySID As New Collection
    Private DBPtr As OleDbConnection

    Public Function GetFormattedParameters(ByVal RawStressParameter As String, Optional ByRef EventName As String = "") As String
        'in our stress strings we keep both stress labels and values
        'also when we talk about the external stress we keep the name of the stress and
        'the name of the stress event that implements Dialog. This (see above) has to be a valid Quasi97 module name.
        'both module name and event separated by a period is returned by the Dialog function
        'It also includes Enabled or Disabled text at the end.
        Dim FormattedParam As String
        ' "()A.B@5" loses its two-character prefix before being split at "@". A value without the
        ' prefix is returned unchanged, with EventName set to "".
        If Mid(RawStressParameter, 1, 2) = "()" Then
            RawStressParameter = Right(RawStressParameter, Len(RawStressParameter) - 2)
            EventName = ParseNext(RawStressParameter, "@")
        Else
            EventName = ""
        End If
        FormattedParam = RawStressParameter
        Return FormattedParam
    End Function

    Public ReadOnly Property MAXCUSTOMSTRESSITEM() As Short
        Get
            Return MAXCUSTOMSTRESS
        End Get
    End Property

    Public ReadOnly Property CurrentParamLayer() As clsParamLayer
        Get
            Return CurParamLayer
        End Get
    End Property

    ''' <summary>
    ''' idx is an array index, not a stress ID. Reads beyond the array return False and writes
    ''' beyond it are ignored, but a negative index throws.
    ''' </summary>
    Default Public Property IsEnabled(ByVal idx As Short) As Boolean
        Get
            'StressItem expected 0 to MAXCUSTOMSTRESS) or can be less than 16
            'in which case it is a system stress
            If idx > UBound(CustStressItems) Then
                Return False
            Else
                Return CustStressItems(idx).enabled
            End If
        End Get
        Set(ByVal Value As Boolean)
            If idx <= UBound(CustStressItems) Then
                CustStressItems(idx).enabled = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsEnabled under the names callers use: an enabled stress is applied and shown in the logged
    ''' parameters.
    ''' </summary>
    Public Property Item(ByVal idx As Short) As Boolean
        Get
            Return IsEnabled(idx)
        End Get
        Set(ByVal Value As Boolean)
            IsEnabled(idx) = Value
        End Set
    End Property

    Public ReadOnly Property Enabled(ByVal idx As Short) As Boolean
        Get
            Return IsEnabled(idx)
        End Get
    End Property

    Public ReadOnly Property IsVisible(ByVal idx As Short) As Boolean
        Get
            Return IsEnabled(idx)
        End Get
    End Property

    Public ReadOnly Property IsInternal(ByVal idx As Short) As Boolean
        Get
            Return IsEnabled(idx)
        End Get
    End Property

    '
    Public ReadOnly Property IsExternal(ByVal idx As Short) As Boolean
        Get
            'StressItem expected 0 to MAXCUSTOMSTRESS) or can be less than 16
            'in which case it is a system stress
            If idx > UBound(CustStressItems) Then
                Return False
            Else
                Return CustStressItems(idx).External
            End If
        End Get
    End Property

    Public Function AvailableChoice(ByVal StressItem As Short, Optional ByRef RestrictedReturned As Boolean = False) As String()
        'FOR internal Quasi97 stress, any stress item less than 16
        'will be converted to zero, and the stress-labeled fields will be hidden

        Try

            If StressItem <= 15 Then
                Return New String() {""}
            Else
                ' Converts the stress ID to an array index: ID 16 gives 0.
                StressItem = StressItem - 15 - 1
            End If

            RestrictedReturned = CustStressItems(StressItem).RestrictedChoice
            'if the first entry in an array is Nothing
            'this indicates that AvailChoice is empty
            ' I know this sounds cubersome, but VB6
            'does not allow you to initialize an array
            'and return an empty array in a function that returns an array.
            'so the only way to tell if the array has been initialized
            'here with something meaning less is take care of business in
            'the routine that called this one
            If CustStressItems(StressItem).AvailChoice(0) Is Nothing Then
                ' Two forms of empty can come back: {""} for internal stresses or a missing list,
                ' and {} after an exception. Callers must handle both.
                Return New String() {""}
            Else
                ' A copy is returned, so callers cannot change the stored list.
                Return CType(CustStressItems(StressItem).AvailChoice.Clone, String())
            End If
        Catch ex As Exception
            ExceptionHandler("AvailableChoice", ex, ErrModID)
            Return New String() {}
        End Try
    End Function

    Public Function ValidateStressParameter(ByVal StrItem As Short, ByRef StrParam As String, Optional ByVal EventName As String = "", Optional ByVal Label As String = "") As Boolean
        'StrParam is in the format
        '()Module.Event@Label that was created by the custom dialog
        '(whatever we typed in a editbox) or invalid parameter (a list of parameters)
        'validate only integer type now.  StrParam should be only parameter (string)
        'and should not contain leading label. A label
        'may be returned by the calling routine back in a form in which the value
        'may a numerical value or an invalid parameter (list of parameters)

        Dim ModuleName, EventShort As String
        Dim EnableOption, StressEnabled As Boolean
        Dim StressID, i As Short


        ModuleName = ""
        EventShort = "1"
        EnableOption = True
        If EventName <> "" Then
            'WE ARE CALLED WITHOUT PROPER EVENT ID
            For i = 0 To UBound(CustStressItems)
                If CustStressItems(i).name = EventName Then
                    ' When an event name is given, StrItem becomes an array index directly. If no
                    ' item has that name, the caller's StrItem is used unchanged as an index.
                    StrItem = i
                    Exit For
                End If
            Next
        Else
            'This depends on number of parameters in the custom stress dialog, which can change with the next release
            If StrItem <= 15 Then
                ' IDs up to 15 are internal stresses and are always reported invalid here. Above
                ' that the index is ID - 16, so ID 26 is index 10.
                Return (False) 'We deal with the truly von stress paramaters here
            Else
                StrItem = StrItem - 15 - 1
            End If
        End If


        ' Built-in items (indexes 0 to 9) accept only a whole number from 1 to 32766. Anything
        ' else is replaced by "1" and still reported as valid.
        If StrItem <= MAXCUSTOMSTRESS Then
            'At the moment we have readied the old-fashion stress
            'prevents to be called from a program
            'Well...OK for a pure invisible stress
            'However it seems that this is the "End Of Walling and Gashing
            'Technology".
            If IsNumeric(StrParam) Then
                ' The range is checked as Double first, so CShort only sees numeric text inside
                ' the Short range.
                If CDbl(StrParam) > 0 AndAlso CDbl(StrParam) < 32767 AndAlso CShort(StrParam) > 0 AndAlso CShort(StrParam) < 32767 Then
                    EnableOption = True
                    ' The Short is converted back to text, so "007" comes back as "7".
                    EventShort = CShort(StrParam)
                End If
            End If
        Else
            'we are starting to fight against built-in thinking
            'in the remark above...This time we are unable to
            'support this method ;-)

            If Not (Mid(StrParam, 1, 2) = "()") Then
                ' A bare value takes its module, event, unique ID and enabled state from the item
                ' itself.
                EventShort = StrParam
                StressID = CustStressItems(StrItem).UniqueID
                ModuleName = CustStressItems(StrItem).ModName
                EventName = CustStressItems(StrItem).EventName
                StressEnabled = CustStressItems(StrItem).enabled
            Else
                Call GetDescriptionFromName(StrParam, ModuleName, EventName, EventShort, StressEnabled, StressID)
            End If

            'we know StrPArameter is not Numeric for these entries
            If Not (HOptManager.ValidateProperty(ModuleName & "." & EventName, EventShort, EnableOption, Label)) Then
                ' HOptManager gets the first chance. Only if it does not validate the value are
                ' Mods and the event handlers asked, and only for enabled items.
                If (StressEnabled = True) Then
                    'We deal with user-defined stress parameter validation
                    Mods.ValidateStressParam(StressID, EventShort, EnableOption)
                    RaiseEvent ValidateStressParam(StressID, EventShort, EnableOption)
                End If
            End If
            ' An encoded input gets an encoded result back, as "()Module.Event@Value". A bare
            ' input gets only the value back, and it is valid only if the item is enabled.
            If Mid(StrParam, 1, 2) = "()" Then
                EventShort = "()" & ModuleName & "." & EventName & "@" & EventShort
                EnableOption = EnableOption 'Not needed we keep this for clarity
            Else
                EnableOption = EnableOption And StressEnabled
            End If
        End If
        ValidateStressParameter = EnableOption

        StrParam = EventShort
    End Function

    Public Sub EncodeStress(ByRef StressLSTAr As DataTable, ByRef StressListDB As DataTable)
        'OldSLAr is the datatable we use in Quasi97 RT,
        'DB stress list is for writing and reading from the Database
        'we need it to convert dynamic stress parameters that use custom names
        'to a form that can help us to identify them in a universal way
        ' By the meaning of this routine the dynamic custom stresses
        ' are those with IDs > 25
        '
        'The tricky part is that another process may delete or change stress list
        'while working with DB stress

        Try

            Dim i As Short
            Dim OldSLAr As DataTable = StressLSTAr
            If StressLSTAr Is Nothing Then
                Return
            End If
            ' The output keeps the same row order as the input, so row i of both tables describes
            ' the same entry.
            StressListDB = StressLSTAr.Copy()
            For i = 0 To OldSLAr.Rows.Count - 1
                If OldSLAr.Rows(i).Item(0) > 25 AndAlso (Not IsDBNull(OldSLAr.Rows(i).Item(1)) And Not IsDBNull(OldSLAr.Rows(i).Item(0))) Then
                    ' Values already carrying the "()" prefix are left alone, so encoding twice
                    ' does not nest the prefix.
                    If Len(OldSLAr.Rows(i).Item(1)) < 2 OrElse Not OldSLAr.Rows(i).Item(1).ToString.Substring(0, 2) = "()" Then
                        ' Writes "()Name@Value". For an external item the name is "Module.Event":
                        ' ID 26 registered as "Mod.Ev" with value "5" becomes "()Mod.Ev@5". This
                        ' identifies the item independently of its session stress ID.
                        StressListDB.Rows(i).Item(1) = "()" & StressNameByID(OldSLAr.Rows(i).Item(0)) & "@" & _
                        OldSLAr.Rows(i).Item(1)
                    End If
                End If
            Next
            OldSLAr = Nothing
        Catch ex As Exception
            ExceptionHandler("EncodeStress", ex, ErrModID)
        End Try

    End Sub

    Public Sub DecodeStress(ByRef StressListDB As DataTable, ByRef StressLSTAr As DataTable)

        Dim StressParameter, ModuleName As String
        Dim StressItem As Short
        Dim StressAvailChoices() As String
        Dim StressLbl As String = ""
        Dim StressArIdx As Short

        ' A single Nothing element is this class's marker for "no choice list".
        ReDim StressAvailChoices(0)
        Try
            StressLSTAr = StressListDB.Copy()
            'Caller of this routine should have lock on the stress list array
            'However to be safe here we added one more. The StressLSTAr may be null
            'In this case, this code will fail.

            With StressListDB
                For StressArIdx = 0 To .Rows.Count - 1
                    'potential error may occur if there is no stress in the databse
                    'but the event has been set to something else than the default values
                    'while this is unlikely, user-defined stress may be implemented before these
                    'changes were made and considered stable. We should not assume more than
                    'what is stated in the documentation
                    If .Rows(StressArIdx).Item(0) > 25 Then
                        StressParameter = GetFormattedParameters(.Rows(StressArIdx).Item(1), StressLbl)
                        ModuleName = ParseNext(StressLbl, ".")
                        If ModuleName <> "" And StressLbl <> "" Then
                            ' Registration here never enables the item. The one-element array with
                            ' a Nothing entry makes AvailableChoice report an empty list.
                            StressItem = RegisterStressParameter(ModuleName, StressLbl, StressAvailChoices, False, False)
                            ' Stress IDs depend on array position in the current session, so the
                            ' stored row is mapped back via the unique ID to today's ID, and the
                            ' value is stored without its label.
                            StressLSTAr.Rows(StressArIdx).Item(0) = StressIDByUniqueID(StressItem)
                            StressLSTAr.Rows(StressArIdx).Item(1) = StressParameter
                        End If
                    End If
                Next StressArIdx
            End With
        Catch ex As Exception
            ExceptionHandler("DecodedStress", ex, ErrModID)
        End Try
    End Sub

    Private Function StressIDByUniqueID(ByVal varUniqueID As Short) As Short
        Dim idx As Short
        idx = Array.FindIndex(Of StressItemType)(CustStressItems, Function(o As StressItemType) o.UniqueID = varUniqueID)
        ' Converts a position to a session stress ID as index + 16; for example, index 10 gives
        ' 26. If the unique ID is not found, FindIndex returns -1 and the result is 15, which
        ' callers read as an internal stress.
        StressIDByUniqueID = idx + 15 + 1
    End Function

    Private Function StressNameByID(ByRef StrID As Short) As String
        ' The reverse mapping: ID 26 reads index 10. An ID outside the array throws.
        StressNameByID = CustStressItems(StrID - 15 - 1).name
    End Function

    Public Sub StoreCustomStressParameters(ByRef ParamLayer As clsParamLayer)
        'called by clsParamMSet.vb
        'Mode value 0 is reserved to store parameters in the database. Do Not use this!
        Try
            ' Exposed through CurrentParamLayer to handlers only for the duration of the store
            ' calls.
            CurParamLayer = ParamLayer
            HOptManager.StoreCustomProperties(ParamLayer)
            ' Mode strStoreStress with event 0 asks every custom stress to store its parameters.
            Mods.RunCustomStress(clsStress.StressMode.strStoreStress, 0, "")
            RaiseEvent RunStress(clsStress.StressMode.strStoreStress, 0, "")
            CurParamLayer = Nothing
        Catch ex As Exception
            ExceptionHandler("StoreCustomStressPArameters", ex, ErrModID)
        End Try

    End Sub

    Public Sub RestoreCustomStressParameters(ByRef ThisParamLayer As clsParamLayer)
        'This is called by TestLayerStates of CoreVenets.ExMSetNET2
        'Here we need to restore EVENT
        'runs all the custom stress when not in a process of generating a test info
        Dim StressName As String
        Dim StressID As Short
        Dim startMSet As Boolean
        Dim EventIdx As Short
        Dim thisitem As StressItemType
        Try
            ' Event indexes are 1-based; IDs up to 15 are internal stresses and are not handled
            ' here.
            For EventIdx = 1 To ThisParamLayer.TotalEvents
                If ThisParamLayer.EventID(EventIdx) > 15 Then
                    startMSet = False
                    ' RestoreParam is called repeatedly until it sets startMSet; a negative
                    ' StressID marks an entry that is skipped.
                    While Not startMSet
                        StressName = ThisParamLayer.RestoreParam(EventIdx, StressID, startMSet)
                        If StressID >= 0 Then
                            ' Here StressID is a unique ID, which is the key of SItembySID. A
                            ' missing key throws, and the outer handler then skips all remaining
                            ' events.
                            thisitem = CustStressItems(SItembySID(CStr(StressID)))
                            ' HOptManager handles the value if it can; otherwise Mods and the
                            ' event handlers run it. The enabled flag is not checked on this path.
                            If Not HOptManager.ChangeProperty(thisitem.ModName & "." & thisitem.EventName, StressName) Then
                                Mods.RunCustomStress(clsStress.StressMode.strRunStress, StressID, StressName)
                                RaiseEvent RunStress(clsStress.StressMode.strRunStress, StressID, StressName)
                            End If
                        End If
                    End While
                End If
            Next EventIdx
        Catch ex As Exception
            ExceptionHandler("CustomStress:RestoreCustomSressParameters", ex, ErrModID)
        End Try
    End Sub

    Public Sub RunExternalCustomStress(ByRef ParamLayer As clsParamLayer, ByRef StressName As String, ByRef StressValue As String)
        'This should not be called unless endless loop is desired
        'This is called from LayerB_Inti
        'Stress name is in the form of Module.Name format, " " & Module.Name mode is not supported
        Dim StressParameter As String = "", ModuleName As String = "", EventName As String = ""
        Dim StressID As Short, Enabled As Boolean
        Dim StressAvailChoices() As String
        ReDim StressAvailChoices(0)
        Try

            ' Only "()Module.Event@Value" is accepted. On any other value the message is shown,
            ' the parts stay empty and Enabled stays False, so nothing runs.
            If (Len(StressValue) < 2 OrElse StressValue.Substring(0, 2) <> "()") Then
                gUserMsgBox("Stress value in RunExternalCustomStress is in the wrong format. Stress will not be executed.", MsgBoxStyle.Critical, "Quasi 97", 0)
            Else
                Call GetDescriptionFromName(StressValue, ModuleName, EventName, StressParameter, Enabled, StressID)
            End If

            If (Not HOptManager.ChangeProperty(ModuleName & "." & EventName, StressParameter)) Then
                'Stress value here is in a form of ()Module.event@Value in the previous version
                If Enabled Then
                    Mods.RunCustomStress(clsStress.StressMode.strRunStress, StressID, StressParameter)
                    RaiseEvent RunStress(clsStress.StressMode.strRunStress, StressID, StressParameter)
                End If
            End If

            'this is called from Core at the moment of LayerB_Init<---
            If Not ParamLayer Is Nothing Then
                ' The parameter layer is updated whether or not the stress was run.
                ParamLayer.ChangeParam(StressID, StressParameter)
            End If
        Catch ex As Exception
            ExceptionHandler("RunCustomStressNew", ex, ErrModID)
        End Try

    End Sub

    Public Sub RestoreParametersSub()
        'This routine restores the data in the clsCustomStress array
        '(custom stress names) and the parameters in all custom stress objects
        'in the process the DB pointer must be valid (the parameter object is DB-aware)
        Dim CustStressArray As New Collection 'has o be class variable in VB6
        Dim StressIdx As Short
        Dim saveCustomStressItems() As StressItemType
        Dim SaveIdx As Short
        Try
            'save all the external stress(we can do this because stress names are fixed
            '(no dynamic ovewriting by an external process

            SaveIdx = 0
            For StressIdx = 0 To UBound(CustStressItems)
                If CustStressItems(StressIdx).External Then
                    ReDim Preserve saveCustomStressItems(SaveIdx)
                    saveCustomStressItems(SaveIdx) = CustStressItems(StressIdx)
                    SaveIdx = SaveIdx + 1
                End If
            Next


            'a caller of this routine should have locked the DB and guaranteed a valid reference to our DBPtr
            If DBPtr Is Nothing Then
                ' Leaving here skips both the RestoreParameters event and RebuildLUTs at the end,
                ' and the array still holds the externals unchanged.
                Return
            End If
            ' Truncates to the ten built-in items and keeps their clsStress objects. The
            ' external items saved above are appended back after the database read.
            ReDim Preserve Me.CustStressItems(9)
            Try
                DBPtr.Open()
                Dim Cmd As OleDbCommand = New OleDbCommand("SELECT * FROM CustomStress ORDER BY [Name]",
                       DBPtr)
                Dim rows As Integer = CInt(New OleDbCommand("SELECT COUNT(*) FROM CustomStress", DBPtr).ExecuteScalar)
                ' With fewer than two rows, defaults are used: "Stress 01" to "Stress 10" (index 0
                ' gives "Stress 01"). The enabled flags are left as they were.
                If rows < 2 Then
                    For StressIdx = 0 To UBound(CustStressItems)
                        CustStressItems(StressIdx).name = "Stress " & (StressIdx + 1).ToString("00")
                        ReDim CustStressItems(StressIdx).AvailChoice(1)
                        CustStressItems(StressIdx).AvailChoice(0) = "1"
                        CustStressItems(StressIdx).AvailChoice(1) = CStr(32767)
                        CustStressItems(StressIdx).RestrictedChoice = False
                    Next
                Else
                    Dim dataReader As OleDbDataReader = Cmd.ExecuteReader
                    StressIdx = 0
                    While dataReader.Read()
                        ' Rows arrive ordered by Name. They fill indexes from 0, and each item's
                        ' clsStress must already exist, which SetDBase ensures.
                        CustStressItems(StressIdx).name = dataReader("Name")
                        CustStressItems(StressIdx).enabled = dataReader("Enabled")
                        CustStressItems(StressIdx).Stress.OwnerTestID = CustStressItems(StressIdx).name
                        CustStressItems(StressIdx).Stress.RestoreParameters(CustStressItems(StressIdx).name, 0)
                        ReDim CustStressItems(StressIdx).AvailChoice(1)
                        CustStressItems(StressIdx).AvailChoice(0) = "1"
                        CustStressItems(StressIdx).AvailChoice(1) = CStr(32767)
                        CustStressItems(StressIdx).RestrictedChoice = False
                        StressIdx = StressIdx + 1
                    End While
                    dataReader.Close()
                End If
            Catch ex As Exception
                ExceptionHandler("RestoreParams1 ", ex, ErrModID)
            Finally
                If DBPtr.State <> ConnectionState.Closed Then
                    DBPtr.Close()
                End If

            End Try

            'now restore external stress
            'We restore the whole array this way because we can
            'and it is fast
            ReDim Preserve CustStressItems(UBound(CustStressItems) + SaveIdx)
            StressIdx = 0
            ' The array was just grown to 9 + SaveIdx, so slots 10 to 9 + SaveIdx receive the
            ' saved items. For example, three externals end up at indexes 10, 11 and 12 with their
            ' unique IDs unchanged.
            For SaveIdx = MAXCUSTOMSTRESS + 1 To UBound(CustStressItems)
                CustStressItems(SaveIdx) = saveCustomStressItems(StressIdx)
                StressIdx = StressIdx + 1
            Next


        Catch ex As Exception
            ExceptionHandler("RestoreParametersSub ", ex, ErrModID)
        End Try
        ' Raised after the externals are back in the array, so handlers see the complete list.
        RaiseEvent RestoreParameters()
        RebuildLUTs()
    End Sub

    Public Sub StoreParameters()
        'DBPtr is guaranteed to be a valid database pointer a caller of this routine 
        If DBPtr Is Nothing Then
            Return
        End If

        Try

            DBPtr.Open()
            Dim Cmd As OleDbCommand

            'before we store we need to delete the old
            'records in the array

            Cmd = New OleDbCommand("DELETE * FROM CustomStress", DBPtr)
            ' All rows are deleted first, then exactly ten are written for indexes 0 to 9, so the
            ' table always mirrors the built-in items.
            Cmd.ExecuteNonQuery()

            Cmd = New OleDbCommand("INSERT INTO CustomStress (Name,Enabled) VALUES (?, ?)", DBPtr)
            Dim StressIdx As Short
            For StressIdx = 0 To 9
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@Name", If(CustStressItems(StressIdx).name, ""))
                ' An external item is never saved as enabled.
                Cmd.Parameters.AddWithValue("@Enabled", CustStressItems(StressIdx).enabled And Not (CustStressItems(StressIdx).External))
                Cmd.ExecuteNonQuery()
                ' Each built-in clsStress stores its own parameters keyed by the item name and its
                ' owner setup, which RestoreParametersSub reads back, so its clsStress must exist (SetDBase).
                CustStressItems(StressIdx).Stress.StoreParametersNew(CustStressItems(StressIdx).name, CustStressItems(StressIdx).Stress.OwnerSetupNumber)

            Next StressIdx


        Catch ex As Exception
            ExceptionHandler("StoreParameters ", ex, ErrModID)
        Finally
            If DBPtr.State <> ConnectionState.Closed Then
                DBPtr.Close()
            End If
        End Try
    End Sub

    Public Sub SetDBase(ByRef DbStr As String)
        'called by CoreEngine.ExMSetNET2
        Dim ConnectionParameters As OleDbConnectionStringBuilder = New OleDbConnectionStringBuilder
        ConnectionParameters.Provider = "Microsoft.ACE.OLEDB.12.0"
        Try
            ' An empty path clears the connection but still passes "" on to every existing
            ' clsStress.
            If DbStr = "" Then
                DBPtr = Nothing                'no database
            Else
                DBPtr = New OleDbConnection()
                ConnectionParameters.DataSource = DbStr
                DBPtr.ConnectionString = ConnectionParameters.ConnectionString
                Dim StressIdx As Short
                ' clsStress objects are only ever created for the ten built-in items. External
                ' items keep Stress as Nothing.
                For StressIdx = 0 To MAXCUSTOMSTRESS
                    If CustStressItems(StressIdx).Stress Is Nothing Then
                        CustStressItems(StressIdx).Stress = New clsStress
                        CustStressItems(StressIdx).Stress.OwnerSetupNumber = 1
                    End If
                Next StressIdx
            End If
            'we do this at the stress level
            For StressIDX As Short = 0 To UBound(CustStressItems)
                If Not (CustStressItems(StressIDX).Stress Is Nothing) Then
                    CustStressItems(StressIDX).Stress.SetDBase(DbStr, Nothing)
                End If
            Next StressIDX
        Catch ex As Exception
            ExceptionHandler("SetDBase ", ex, ErrModID)
        End Try

    End Sub

    'This function should not be used in new code and can cause system to malfunction
    '
    Public Function GetStress(ByRef stressIDX As Short) As clsStress
        'called by clsSetup.vb
        If stressIDX > UBound(CustStressItems) Then
            ' External items have no clsStress, so an index of 10 or more returns Nothing even
            ' within range.
            Return Nothing
        Else
            Return CustStressItems(stressIDX).Stress
        End If
    End Function

    ''' <summary>
    ''' Returns the highest index, not the count: 9 when only the built-in items exist.
    ''' </summary>
    Public Function CountStress() As Short
        'stressIDX has a range from 0 to MAXCUSTOMSTRESS
        'called by clsSetup.vb
        Return UBound(CustStressItems)
    End Function

    Public Function GetName(ByRef stressIDX As Short) As String
        'callled by clsSetup.vb
        If stressIDX > UBound(CustStressItems) Then
            Return ""
        Else
            Return CustStressItems(stressIDX).name

        End If
    End Function


    ''' <summary>
    ''' Creates the ten built-in slots without clsStress objects. SetDBase has to run before
    ''' StoreParameters, RestoreParametersSub or CreateLogArray.
    ''' </summary>
    Public Sub New()
        ReDim CustStressItems(MAXCUSTOMSTRESS)

    End Sub
    

    Public IsLogged As Boolean = False
    Public Sub CreateLogArray(ByRef ArHdr() As String, ByRef Arr() As Object) 'called by TestLogger.vb
        Try
            ' Quick for the moment, this is til we see what is desired
            'We have two dimentional array that we need to map to logfile
            Dim ArStart As Short
            Dim i, Istress As Short
            Dim StressS, StressP As String
            ArStart = UBound(Arr)
            ' Both arrays grow by ten slots after the old upper bound. An upper bound of 4 becomes
            ' 14, and entries 5 to 14 are filled.
            ReDim Preserve Arr(ArStart + 9 + 1)
            ReDim Preserve ArHdr(ArStart + 9 + 1)

            For i = 1 To 10 'official Max user-defined custom stress is 10 for the GUI
                ArHdr(ArStart + i) = CustStressItems(i - 1).name
                With CustStressItems(i - 1).Stress.StressList.Table
                    'Test events is not supposed to be modified at the moment of
                    'Logging
                    Arr(ArStart + i) = ControlChars.Quote
                    For Istress = 0 To .Rows.Count - 1
                        If myCDbl(.Rows(Istress)(0)) <= 15 Then
                            'below is the old-fashion stress
                            StressS = CustStressItems(i - 1).Stress.StressText(.Rows(Istress)(0))
                            ' Commas become ";" and each entry is wrapped in quotes, so one item
                            ' stays one field in the comma-separated log.
                            StressS = StressS.Replace(",", ";")
                            StressP = .Rows(Istress)(1)
                            StressP = StressP.Replace(",", ";")
                            Arr(ArStart + i) = Arr(ArStart + i) & StressS & " " & StressP & " " & CLogic(.Rows(Istress)(2)) & ";"
                        Else
                            If .Rows(Istress)(1).ToString.Contains("()") Then
                                Call GetFormattedParameters(.Rows(Istress)(1), StressS)
                                Dim StressModuleName As String
                                StressModuleName = ParseNext(StressS, ".")
                                If StressModuleName <> "" And StressS <> "" Then
                                    ' Logging rewrites the row's ID in the live stress table to
                                    ' the current session ID of the registered "Module.Event".
                                    .Rows(Istress)(0) = StressIDByUniqueID(RegisterStressParameter(StressModuleName, StressS, New String() {}, False, False))
                                End If
                            End If

                            ' For values without "()", the label comes back empty and only the
                            ' value is logged.
                            StressP = GetFormattedParameters(.Rows(Istress)(1), StressS)
                            StressS = StressS.Replace(",", ";")
                            StressP = StressP.Replace(",", ";")
                            Arr(ArStart + i) = Arr(ArStart + i) & StressS & " " & StressP & " " & CLogic(.Rows(Istress)(2)) & ";"
                        End If
                    Next Istress
                End With
                Arr(ArStart + i) = Arr(ArStart + i) & ControlChars.Quote
            Next i
            IsLogged = True
        Catch ex As Exception
            ExceptionHandler("clsCustomStress: CreateLogArray", ex, ErrModID)
        End Try
    End Sub


    '@@This part new and defines a new Custom Stress API for Quasi97 10

    Public Function RegisterStressParameter(ByVal ModuleName As String, ByVal EventName As String, ByRef Availlist() As String, Optional ByRef ImEventProcessor As Boolean = True, Optional ByRef RestrictedChoice As Boolean = False) As Short
        'Register the stress parameter and returns Unique ID. We return a unique ID
        ' Unique ID is useful for external stress not meant to work in the table cell
        ' example is our own implemntation of the Audio Precision AVRout2Vtrig stress
        Try
            '
            Dim StressIdx As Short
            'This is a tricky part
            If Me.SItembyName.Contains(ModuleName & "." & EventName) Then
                'a stress implementation may be posting this name twice to replace
                'Dialog event and stress event

                StressIdx = CShort(Me.SItembyName(ModuleName & "." & EventName))
                RegisterStressParameter = CustStressItems(StressIdx).UniqueID
                ' A repeat registration with ImEventProcessor False only returns the existing
                ' unique ID. It never enables the item or replaces its choice list, which
                ' DecodeStress, CreateLogArray and GetDescriptionFromName rely on.
                If ImEventProcessor Then
                    CustStressItems(StressIdx).enabled = True
                    CustStressItems(StressIdx).AvailChoice = CType(Availlist.Clone(), String())
                    CustStressItems(StressIdx).RestrictedChoice = RestrictedChoice
                End If


            Else
                RegisterStressParameter = -1
            End If


            If RegisterStressParameter < 0 Then
                ' An empty event name only produces the message; the item is still registered as
                ' "Module.".
                If EventName = "" Then
                    gUserMsgBox("Illegal custom stress name used.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
                End If
                'We do not extend the stress with every call
                'since we need to avoid the probems with the
                'shifting array index if we update the LUTs
                'with every call. This way we keep the index persistent.
                'we create a copy of the existing array
                ReDim Preserve CustStressItems(UBound(CustStressItems) + 1)
                ' New items are only ever appended, so existing indexes and stress IDs stay valid
                ' until an unregister moves the last item.
                StressIdx = UBound(CustStressItems)
                With CustStressItems(StressIdx)
                    .External = True
                    .enabled = ImEventProcessor
                    .name = ModuleName & "." & EventName
                    .UniqueID = NextUniqueStressID
                    .AvailChoice = CType(Availlist.Clone(), String())
                    .RestrictedChoice = RestrictedChoice
                    .ModName = ModuleName
                    .EventName = EventName
                    RegisterStressParameter = NextUniqueStressID
                    NextUniqueStressID += 1S
                    ' Wraps within the Short range, so the next registration after unique ID 32000
                    ' receives 1000.
                    If NextUniqueStressID > 32000 Then
                        NextUniqueStressID = 1000
                    End If
                End With
                RebuildLUTs()
            End If
        Catch ex As Exception
            ExceptionHandler("RegisterStressParameter", ex, ErrModID)
            ' 0 on failure is not a registered unique ID. Passed to StressIDByUniqueID, it yields
            ' 15.
            Return 0
        End Try
    End Function

    Private Sub RebuildLUTs()
        'This needs not thing exceptionally high performance
        'but it has to use singleton model
        Me.SItembyName = New Collection
        Me.SItembySID = New Collection

        Dim StressIdx As Short
        For StressIdx = 0 To UBound(CustStressItems)
            If CustStressItems(StressIdx).External Then
                ' Only external items are indexed: by "Module.Event" in SItembyName and by unique
                ' ID in SItembySID. Both map to the array index stored as a string. The
                ' collections are rebuilt from scratch, so they must be refreshed after every
                ' change of array positions.
                Me.SItembyName.Add(CStr(StressIdx), (CustStressItems(StressIdx).ModName & "." & CustStressItems(StressIdx).EventName))
                Me.SItembySID.Add(CStr(StressIdx), CStr(CustStressItems(StressIdx).UniqueID))
            End If

        Next

    End Sub

    Public Function UnregisterStressParameter(ByVal ModuleName As String, ByVal EventName As String) As Short
        Dim StressIdx As Short
        Dim ReturnStressID As Short = -1
        Dim RetUniqueID As Short = -1
        Try
            'First delete the array record
            For StressIdx = 0 To UBound(CustStressItems)
                If CustStressItems(StressIdx).External Then
                    If CustStressItems(StressIdx).name = ModuleName & "." & EventName Then
                        ReturnStressID = StressIdx
                        RetUniqueID = CustStressItems(ReturnStressID).UniqueID
                        Exit For
                    End If
                End If

            Next
            If ReturnStressID >= 0 Then
                ' The last item is moved into the freed slot so the array can shrink by one. That
                ' item's stress ID (index + 16) changes as a result, but its unique ID does not.
                CustStressItems(ReturnStressID) = CustStressItems(UBound(CustStressItems))
                ReDim Preserve CustStressItems(UBound(CustStressItems) - 1)
                RebuildLUTs()
            End If
            UnregisterStressParameter = RetUniqueID
        Catch ex As Exception
            ExceptionHandler("UnregisterStressParameter", ex, ErrModID)
            Return 0
        End Try
    End Function

    Public Function RunExternalStress(ByVal StressName As String, ByVal StressValue As String) As Short
        ' We must run this legacy extermal stress
        'The stress value components are passed using "Name:Value" record paramter
        'The implemented stress should not update DB however it may decide to update
        'current database

        gUserMsgBox("RunExternalStress function is absolete!", MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal, "Quasi 97", 0)
        ' Always returns 0 after the message and runs nothing.
        Return 0
    End Function

    Public Function IsStressByName(ByVal StrName As String) As Boolean
        Dim StressIdx As Short
        For StressIdx = 0 To UBound(CustStressItems)
            If CustStressItems(StressIdx).name = StrName Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Sub GetDescriptionFromName(ByVal StressParam As String, <System.Runtime.InteropServices.Out()> ByRef ModuleName As String, ByRef EventName As String, _
                                      <System.Runtime.InteropServices.Out()> ByRef StressValue As String, ByRef IsEnabled As Boolean, _
                                       Optional ByRef StressID As Short = 0)
        Dim StressList As String
        Dim InxList() As String
        ReDim InxList(0)
        ' The first two characters are dropped unconditionally; callers check for the "()" prefix.
        ' Fewer than two characters makes Right throw outside the handler.
        StressValue = Right(StressParam, Len(StressParam) - 2)

        EventName = ParseNext(StressValue, "@")
        ModuleName = ParseNext(EventName, ".")
        StressList = ModuleName & "." & EventName
        'Find 
        Try
            With CustStressItems(SItembyName(ModuleName & "." & EventName))
                StressID = .UniqueID
                IsEnabled = .enabled
            End With
        Catch
            ' An unknown name is registered as a disabled external item with no choice list, so
            ' the caller receives a valid unique ID.
            StressID = Me.RegisterStressParameter(ModuleName, EventName, InxList, False, False)
            IsEnabled = False
        End Try

    End Sub
    '
    Public Sub FixCustomStressOrder(ByVal DBPtr As OleDbConnection)
        Dim CloseDb As Boolean
        ' The connection is opened and closed only if it was closed on entry. A caller's open
        ' connection stays open.
        CloseDb = (DBPtr.State = ConnectionState.Closed)
        Try
            If CloseDb Then DBPtr.Open()
            Dim Cmd As OleDbCommand = New OleDbCommand("SELECT * FROM CustomStress", DBPtr)
            Dim dataReader As OleDbDataReader
            dataReader = Cmd.ExecuteReader

            'This reads the values in Custom Stress table
            'Initially it is 16 when stuff is added but later
            'depends on the order which can vary depending on
            'what is used (technically but the case is pretty
            'rare)
            'We read these values , list all parameters we care about
            'and fix the disorder
            'This is done be overwriting the stuff we do not want
            'this is simple and can't be simpler

            Dim StandardOrderLst(9) As Integer
            Dim DisorderOrderLst(9) As Integer

            Dim Counter As Integer = 0
            Using dataReader
            While dataReader.Read
                ' Row k of CustomStress should carry ID 16 + k. Its saved ID is taken from the
                ' last two digits of its name, for example "Stress 03" gives 18. Each row whose
                ' Parameter equals a saved ID is rewritten to the expected ID; for example, 18
                ' becomes 16.
                DisorderOrderLst(Counter) = 16 + Counter
                ' A name that does not end in two digits makes Integer.Parse throw, and the
                ' handler then skips the whole fix.
                StandardOrderLst(Counter) = 15 + Integer.Parse(Right(CStr(dataReader("Name")), 2))
                Counter += 1
            End While
            End Using

            Dim DatFound As Boolean = False
            Dim DatSet() As String = {"Stress", "PreConditioning"}
            For Each ADataSetStr As String In DatSet
                'prepare two tables
                Dim CmdStress As OleDbCommand = New OleDbCommand("SELECT * FROM " & ADataSetStr, DBPtr)
                Dim DatasetStress As OleDbDataAdapter = New OleDbDataAdapter(CmdStress)
                Dim CmdBldStress As OleDbCommandBuilder = New OleDbCommandBuilder(DatasetStress)
                ' Brackets quote names such as Name and Parameter in the generated UPDATE
                ' statement.
                CmdBldStress.QuotePrefix = "["
                CmdBldStress.QuoteSuffix = "]"
                ' The command builder needs a primary key or unique column in each table to build
                ' this update.
                DatasetStress.UpdateCommand = CmdBldStress.GetUpdateCommand()
                Dim TabStress As DataTable = New DataTable()
                DatasetStress.Fill(TabStress)
                'make appropriate changes
                For Each RowStress As DataRow In TabStress.Rows
                    For Counter = 0 To UBound(StandardOrderLst)
                        If IsNumeric(RowStress("Parameter")) AndAlso (RowStress("Parameter") = StandardOrderLst(Counter) And
                            Not (StandardOrderLst(Counter) = DisorderOrderLst(Counter))) Then
                            RowStress("Parameter") = DisorderOrderLst(Counter)
                            DatFound = True
                            ' Stops after the first match, so a row is remapped at most once per
                            ' run.
                            Exit For
                        End If
                    Next Counter
                Next RowStress
                DatasetStress.Update(TabStress)
            Next
            If DatFound Then
                gUserMsgBox("FixCustomStressOrder found inconsistencies created by older version of Quasi97 and updated your custom stress. Please verify it.", MsgBoxStyle.Information, "Quasi 97", 0)
            End If
        Catch ex As Exception
            ExceptionHandler("FixCustomStressOrder", ex, ErrModID)
        Finally
            If CloseDb Then DBPtr.Close()
        End Try
    End Sub


End Class

'RunStress modes: the parameter store (StartOptions) and a stress event
Public Enum CSCeventMode As Short
    CSEStartOptions = clsStress.StressMode.strStoreStress
    CSEEventStress = clsStress.StressMode.strRunStress
End Enum
#End Region
