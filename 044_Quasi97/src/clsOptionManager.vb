' Keeps the table of configured hardware add-in modules and drives their life cycle: the table is
' read from and written to a database table over OLE DB, each row gets a clsHardwareOption wrapper
' and a live object, and the manager broadcasts host events to those objects. SetDBase must come
' before RestoreParameters or StoreParameters. RestoreParameters fills ModuleList without creating
' anything, so ActivateModules must follow before any hPtr is usable. Activation also collects
' each module's custom stress properties into ColProperties, which SetupOpenClose registers or
' unregisters. Every broadcast (setup, start/stop, head connect, current head, health, recover) is
' filtered by the eEventInt bits in each option's EventInterests.
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports System.Reflection

''' <summary>
''' AutoDual exposes the public members to COM clients; members marked ComVisible(False) are left
''' out of that interface.
''' </summary>
<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)>
Public Class clsOptionManager
    ''' <summary>
    ''' Prefix passed to ExceptionHandler together with the method name, so logged errors identify
    ''' this class.
    ''' </summary>
    Const ErrModID = "clsOptionManager: "
    ''' <summary>
    ''' Position in this list is the optIdx carried by the events below and the index that
    ''' ActivateModules and deActivateModule take; it is hidden from COM because it is a generic
    ''' list.
    ''' </summary>
    <ComVisible(False)>
    Public ModuleList As New List(Of ModTableItem)
    Private DBPtr As OleDbConnection
    Const DBTable As String = "HardwareConfiguration"
    Public ModulesByFunc As clsCollection
    Private AllAvailableOptions() As String
    Private _CheckHealthAllEnable As Boolean
    Public PausePollingFlag As Boolean
    ''' <summary>
    ''' Entries are added per activated module by PopulateColProperties and removed by owner name in
    ''' RemoveCustProperties; their sid stays 0 until SetupOpenClose(True) registers them.
    ''' </summary>
    Private ColProperties As New List(Of CustomProperty)   '--collection of properties exposed as a stress variables
    ''' <summary>
    ''' optIdx is the ModuleList index of the module that raised the alarm, and usrDescr is the text
    ''' returned by its CheckHealth.
    ''' </summary>
    Public Event CheckHealthAlarm(ByVal optIdx As Short, ByVal usrDescr As String)
    Public Event RecoverInitiate(ByVal optIdx As Short)
    Public Event RecoverTerminate(ByVal optIdx As Short, ByVal usrDescr As String)
    ''' <summary>
    ''' Bit flags tested with And against each option's EventInterests; being powers of two they
    ''' combine, for example 3 = eCheckHealth Or eRecover, which is the fallback ActivateModule
    ''' uses.
    ''' </summary>
    Public Enum eEventInt As Short
        eCheckHealth = 1
        eRecover = 2
        eStartStop = 4
        eConnectHead = 8
        eSetupOpenClose = 16
        eCurHeadEvents = 32
    End Enum
    ''' <summary>
    ''' One row of the hardware configuration: class and instance identify the module, eChannels is
    ''' split at commas when activating, and hPtr holds the live wrapper, which is never persisted.
    ''' </summary>
    <ComVisible(False)> _
    Class ModTableItem
        Implements iXarrayAdapt
        ''' <summary>
        ''' Positions of each field in the array used by ArrayForm.
        ''' </summary>
        Enum ModTableEn As Integer
            enOrder = 0
            enClassName = 1
            enInstance = 2
            enEnable = 3
            enFunctions = 4
            enStatus = 5
            enPollEnable = 6
            enChannels = 7
            enPtr = 8
        End Enum
        Public Property eOrder As Short
        Public Property eClassName As String = ""
        Public Property eInstance As String = ""
        Public Property eEnable As Boolean
        Public Property eFunctions As String = ""
        Public Property eStatus As String = ""
        Public Property ePollEnable As Boolean
        Public Property eChannels As String = "" '--comma-separated list of codes
        ''' <summary>
        ''' Nothing until ActivateModules runs for this row; once set it does not by itself mean the
        ''' module started, since a wrapper is stored even when activation failed.
        ''' </summary>
        Public Property hPtr As clsHardwareOption
        Sub New()
            MyBase.New()

        End Sub
        ''' <summary>
        ''' eo is narrowed to Short on assignment, so a value outside the Short range raises an
        ''' overflow.
        ''' </summary>
        Sub New(ByVal eo As Integer, ByVal ecn As String, ByVal eI As String, _
                ByVal eEn As Boolean, ByVal eF As String, ByVal ech As String)
            MyBase.new()
            eOrder = eo
            eClassName = ecn
            eInstance = eI
            eEnable = eEn
            eFunctions = eF
            eChannels = ech
        End Sub
        ''' <summary>
        ''' Get returns the nine fields in ModTableEn order; Set ignores any array with fewer than
        ''' nine elements and leaves every field unchanged, while a value of the wrong type makes
        ''' its CType throw.
        ''' </summary>
        Public Property ArrayForm() As Object() Implements iXarrayAdapt.ArrayForm
            Get
                Return New Object() {eOrder, eClassName, eInstance, eEnable, eFunctions, eStatus, ePollEnable, eChannels, hPtr}
            End Get
            Set(ByVal value As Object())
                If UBound(value) >= 8 Then
                    eOrder = CType(value(0), Short)
                    eClassName = CType(value(1), String)
                    eInstance = CType(value(2), String)
                    eEnable = CType(value(3), Boolean)
                    eFunctions = CType(value(4), String)
                    eStatus = CType(value(5), String)
                    ePollEnable = CType(value(6), Boolean)
                    eChannels = CType(value(7), String)
                    hPtr = CType(value(8), clsHardwareOption)
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Get converts ModuleList through clsXarrayShell.ToXar; Set passes the shell, ModuleList and
    ''' the item type name to FromXar.
    ''' </summary>
    <Obsolete()>
    Property ModuleTable() As clsXarrayShell
        Get
            Return clsXarrayShell.ToXar(ModuleList)
        End Get
        Set(ByVal Value As clsXarrayShell)
            clsXarrayShell.FromXar(Value, ModuleList, GetType(ModTableItem).Name, "Quasi97")
        End Set
    End Property
    ''' <summary>
    ''' Appends an enabled entry, activates only that entry, persists the whole list and returns
    ''' whether the entry got a wrapper. ActivateModules assigns hPtr once the index is in range,
    ''' whether or not the module itself started, so False means ActivateModules failed before that
    ''' point.
    ''' </summary>
    Function AddModule(ByRef classnm As String, ByRef Inst As String, _
                      ByRef Func As String, ByRef chan As String) As Boolean

        Dim Nidx As Short

        ' The count before adding is the new item's zero-based index; with 3 modules Nidx is 3,
        ' and item 3 is the one activated.
        Nidx = CShort(ModuleList.Count)
        ModuleList.Add(New ModTableItem With {.eClassName = classnm, _
                                        .eInstance = Inst, _
                                        .eOrder = Nidx, _
                                        .eEnable = True, _
                                        .eFunctions = Func, _
                                        .eChannels = chan})
        ActivateModules(Nidx, False) ' Changed 09/03/12 - Was reporting failure on successful add
        AddModule = ModuleList(Nidx).hPtr IsNot Nothing
        ' The table is rewritten even when activation failed, so the new row is kept.
        StoreParameters()
    End Function


    ''' <summary>
    ''' Stress parameters are registered or unregistered before the modules are told; then only
    ''' options whose EventInterests include eSetupOpenClose are called. An exception from one
    ''' module ends the loop for the rest.
    ''' </summary>
    Sub SetupOpenClose(ByVal DoOpen As Boolean)
        Dim Idx As Short
        Dim lOpt As clsHardwareOption
        Try
            RegisterCustomStressParams(DoOpen)
            '--notify the modules that the program is closed or opened by user
            For Idx = 0 To ModuleList.Count - 1
                lOpt = ModuleList(Idx).hPtr
                If lOpt IsNot Nothing Then
                    If (lOpt.EventInterests And eEventInt.eSetupOpenClose) <> 0 Then
                        lOpt.SetupOpenClose(DoOpen)
                    End If
                End If
            Next

        Catch ex As Exception
            ExceptionHandler("SetupOpenClose", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' On opening, each property is registered and the returned id kept in sid. On closing, each is
    ''' unregistered by module and user name and sid goes back to 0, which is the value
    ''' StoreCustomProperties then passes on.
    ''' </summary>
    Private Sub RegisterCustomStressParams(ByVal SetupOpening As Boolean)
        Dim Idx As Short
        Dim Cp As CustomProperty

        Try
            For Idx = 0 To ColProperties.Count - 1
                Cp = ColProperties(Idx)
                If SetupOpening Then
                    Cp.sid = CustomStress.RegisterStressParameter(Cp.ModName, Cp.UserName, Cp.Availlist, True, Cp.RestrictChoice)
                Else
                    modMain.CustomStress.UnregisterStressParameter(Cp.ModName, Cp.UserName)
                    Cp.sid = 0
                End If
            Next
        Catch ex As Exception
            ExceptionHandler("RegisterCustomStressParams", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the previous flag and stores the new one; for example PausePolling() with the flag
    ''' False returns False and leaves it True. CheckHealthAll calls it this way when polling
    ''' throws.
    ''' </summary>
    Function PausePolling(Optional ByVal DoPause As Boolean = True) As Boolean
        PausePolling = PausePollingFlag
        PausePollingFlag = DoPause
    End Function

    ''' <summary>
    ''' The setter switches tmr on or off together with the flag, so the two stay in step.
    ''' </summary>
    Property CheckHealthEnable() As Boolean
        Get
            CheckHealthEnable = _CheckHealthAllEnable
        End Get
        Set(ByVal Value As Boolean)
            _CheckHealthAllEnable = Value
            tmr.Enabled = Value
        End Set
    End Property


    ''' <summary>
    ''' Rebuilds ModuleList from the table in SortOrder order; hPtr stays Nothing on every row, so
    ''' ActivateModules has to run afterwards. Does nothing when SetDBase has not supplied a
    ''' connection.
    ''' </summary>
    Friend Sub RestoreParameters()

        Dim OlecmdS As OleDbCommand
        OlecmdS = New OleDbCommand("SELECT * FROM HardwareConfiguration ORDER BY SortOrder", DBPtr)
        If DBPtr Is Nothing Then Exit Sub
        Try
            DBPtr.Open()
            Dim DbReader As OleDbDataReader
            'build the table first with existing lists
            DbReader = OlecmdS.ExecuteReader
            ' Cleared before reading, so old rows never mix with new ones; an exception part way
            ' through leaves only the rows read so far.
            ModuleList.Clear()
            ' An empty table yields one default entry (enabled, polled, instance "Main", channels
            ' "0,1", order 1); it is not written back here.
            If Not DbReader.Read Then
                ModuleList.Add(New ModTableItem With {.eClassName = "Quasi97.QST2001Plus", _
                                        .eEnable = True, _
                                        .eInstance = "Main", _
                                        .eOrder = 1, _
                                        .eChannels = "0,1", _
                                       .ePollEnable = True})
            Else
                ' Do...Loop While is used because the first row was already consumed by the Read
                ' in the If test.
                Do
                    ' ePollEnable is always True because the table has no column for it. A DBNull
                    ' in any column makes CStr or CBool throw, which ends the loop at that row.
                    ModuleList.Add(New ModTableItem With {.eClassName = CStr(DbReader("ClassName")), _
                                           .eEnable = CBool(DbReader("Enable")), _
                                           .eInstance = CStr(DbReader("Instance")), _
                                           .eOrder = CShort(DbReader("SortOrder")), _
                                           .eFunctions = CStr(DbReader("Functions")), _
                                           .eChannels = CStr(DbReader("Channels")), _
                                          .ePollEnable = True})
                Loop While DbReader.Read

            End If
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            ' Closed in Finally so no connection is held between calls; a non-zero State means it
            ' is not Closed.
            If DBPtr.State Then DBPtr.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Replaces the whole table: every row is deleted, then one is inserted per list entry.
    ''' SortOrder is written as position + 1, so list position, not eOrder, decides the order on the
    ''' next RestoreParameters. A failure part way leaves only the rows inserted before it.
    ''' </summary>
    Friend Sub StoreParameters()
        Dim DBCmd As OleDbCommand
        Dim r As Integer
        If DBPtr Is Nothing Then Exit Sub
        Try
            DBPtr.Open()
            DBCmd = New OleDbCommand("DELETE * FROM HardwareConfiguration", DBPtr)
            DBCmd.ExecuteNonQuery()

            For r = 0 To ModuleList.Count - 1
                ' A fresh command per row keeps parameters from the previous row from piling up.
                DBCmd = New OleDbCommand("", DBPtr)
                ' OLE DB uses positional "?" markers, so the names given below are ignored and the
                ' Add order must match this column list.
                DBCmd.CommandText = "INSERT INTO HardwareConfiguration " & _
                                    "(SortOrder, ClassName, Instance, Channels, Enable, Functions) " & _
                                    "VALUES (?, ?, ?, ?, ?, ?)"
                DBCmd.Parameters.AddWithValue("@SortOrder", 1 + r)
                ' If(x, "") writes an empty string when a field is Nothing.
                DBCmd.Parameters.AddWithValue("@ClassName", If(ModuleList(r).eClassName, ""))
                DBCmd.Parameters.AddWithValue("@Instance", If(ModuleList(r).eInstance, ""))
                DBCmd.Parameters.AddWithValue("@Channels", If(ModuleList(r).eChannels, ""))
                DBCmd.Parameters.AddWithValue("@Enable", ModuleList(r).eEnable)
                DBCmd.Parameters.AddWithValue("@Functions", If(ModuleList(r).eFunctions, ""))
                DBCmd.ExecuteNonQuery()

            Next
        Catch ex As Exception
            ExceptionHandler("StoreParameters ", ex, ErrModID)
        Finally
            If DBPtr.State Then DBPtr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Creates and initialises the live object for one wrapper. It first tries .NET creation
    ''' through Activator, taking the assembly name from the first dotted part of ClassName, and
    ''' falls back to COM creation on any exception. It then attaches gStatus, resolves an instance
    ''' of "*", initialises the object, reads its event mask, pushes its channels and rebuilds its
    ''' custom properties. Returns True only when the user picked an instance and ticked the
    ''' remember option, which tells the caller to store the chosen name.
    ''' </summary>
    Function ActivateModule(ByRef hopt As clsHardwareOption) As Boolean
        Dim tidx As Short

        Dim LastModCol As New Collection
        Dim usbidx As Short
        Dim madpt As Short()

        With hopt
            gStatus.Message = "-----------------------"
            gStatus.Message = "Activating " & .ClassName & "-" & .InstanceName
            Dim s As String()
            Try
                ' For a class name "Lib.ClassX", s(0) is "Lib", used as the assembly name and as
                ' the file "Lib.dll".
                s = .ClassName.Split(New Char() {"."c})
                .SetHandle(Activator.CreateInstance(s(0), .ClassName).Unwrap) 'actually creates object here
                ' A failed .NET check clears the handle and returns before any initialisation.
                If Not modMain.Quasi.ValidateQuasiAddInNET(Assembly.LoadFrom(s(0) & ".dll")) Then
                    .SetHandle(Nothing)
                    Return False
                End If
            Catch ex As Exception
                gStatus.Message = "Activating COM " & .ClassName & "-" & .InstanceName
                s = .ClassName.Split(New Char() {"."c})
                If Not modMain.Quasi.ValidateQuasiAddInCOM(s(0) & ".dll") Then Return False
                .SetHandle(CreateObjectWithWarning(.ClassName)) 'actually creates object here
            End Try

            If (.GetHandle Is Nothing) Then
            Else
                ' Tries an AddNotifier method first and, if that call fails, adds gStatus to a
                ' Notifier collection instead; both calls are late-bound.
                Try
                    .GetHandle.AddNotifier(gStatus)
                Catch ex As Exception
                    .GetHandle.Notifier.Add(gStatus)
                End Try
                ' Objects without this member simply skip it; the error is discarded.
                Try
                    .GetHandle.nethostcallback = gStatus
                Catch

                End Try

            End If
            ActivateModule = False
            ' "*" asks for detection: one find is used directly, several open a selection dialog,
            ' none leaves the instance empty.
            If (.InstanceName = "*") Then
                Call .DetectAll(LastModCol)
                If LastModCol.Count = 1 Then
                    .InstanceName = LastModCol.Item(1)
                ElseIf LastModCol.Count > 1 Then
                    Dim frmPtr As New frmUSBSelect
                    frmPtr.lstDummy.Items.Clear()
                    For usbidx = 1 To LastModCol.Count
                        frmPtr.lstDummy.Items.Add(LastModCol.Item(usbidx))
                    Next
                    frmPtr.chkRemember.Enabled = LastModCol.Count > 0
                    frmPtr.DontAskNextTime = False
                    frmPtr.UserSelection = ""
                    myshowDialog(frmPtr)
                    .InstanceName = frmPtr.UserSelection
                    ' Only the remember choice returns True; otherwise the caller keeps "*" in the
                    ' table and the prompt appears again on the next activation.
                    If frmPtr.DontAskNextTime Then ActivateModule = True
                Else
                    .InstanceName = ""
                End If
            End If
            ' Initialisers are tried from newest to oldest: Initialize3 receives a new Application
            ' object, Initialize2 receives this manager, and Initialize receives only the
            ' instance. A MissingMemberException moves to the next one; any other error is shown
            ' to the user and activation carries on.
            Try
                .GetHandle.Initialize3(.InstanceName, New Quasi97.Application)   '--public use
            Catch ex As MissingMemberException
                Try
                    Try
                        .GetHandle.Initialize2(.InstanceName, Me) 'provide access only to interfaces
                    Catch ex2 As MissingMemberException
                        .GetHandle.Initialize(.InstanceName)
                    End Try
                Catch ex3 As Exception
                    gUserMsgBox("Error starting " & .ClassName & "|" & .InstanceName & "; " & vbCrLf & ex3.Message, vbOKOnly, "Quasi 97")
                End Try
            Catch ex As Exception
                gUserMsgBox("Error starting " & .ClassName & "|" & .InstanceName & "; " & vbCrLf & ex.Message, vbOKOnly, "Quasi 97")
            End Try

            ' If reading the mask fails for any reason, the option is given health check and
            ' recover interest only (3).
            Try
                If .GetHandle IsNot Nothing Then
                    .EventInterests = CType(.GetHandle.EventInterests, eEventInt)
                End If
            Catch
                .EventInterests = eEventInt.eCheckHealth Or eEventInt.eRecover
            End Try
            ' Channels set earlier through SetChannelsStr are handed to the object; an object
            ' without SetChannels is skipped, while other exceptions propagate to the caller.
            Call .GetChannels(madpt)
            Try
                If .GetHandle IsNot Nothing Then .GetHandle.SetChannels(madpt)
            Catch ex As MissingMemberException

            End Try

            ' Old properties of this option are removed before new ones are added, so reactivation
            ' does not duplicate them.
            PopulateColProperties(hopt)
            .CurrentStatus()


        End With

    End Function
    ''' <summary>
    ''' Collects the properties a module exposes for stress. GetNewProperties fills a collection of
    ''' objects plus a string table whose column matches the 1-based collection index: row 0 user
    ''' name, 1 property name, 2 restrict flag, 3 choices separated by semicolons, 4 sequential
    ''' stress flag. ModName is the module's first function name, or "" when it has none.
    ''' </summary>
    Private Sub PopulateColProperties(ByRef hopt As clsHardwareOption)
        Dim Newprop As CustomProperty
        Dim cpidx As Short
        Dim tcps As String()
        Dim choiceIdx As Short
        Dim NewProps As New Collection
        Dim modName As String = ""
        Dim gNewProp As String(,)
        Dim lOpt As clsHardwareOption

        lOpt = hopt
        RemoveCustProperties(hopt)
        lOpt.GetAllFunctions(tcps)
        If UBound(tcps) >= 0 Then If tcps(0) <> "" Then modName = tcps(0)

        '--populate custom properties here
        NewProps = New Collection
        ' Rows 0 to 4 match the fields read below; column 0 is never read because the loop starts
        ' at 1.
        ReDim gNewProp(4, 0)
        Call lOpt.GetNewProperties(NewProps, gNewProp)
        For cpidx = 1 To NewProps.Count
            Newprop = New CustomProperty
            ' "Class-Instance" is the key RemoveCustProperties uses to drop this option's
            ' properties later.
            Newprop.OptName = lOpt.ClassName & "-" & lOpt.InstanceName
            Newprop.obj = NewProps.Item(cpidx)
            Newprop.UserName = gNewProp(0, cpidx)
            Newprop.PropName = gNewProp(1, cpidx)
            Newprop.RestrictChoice = CBool(gNewProp(2, cpidx))
            Newprop.ModName = modName
            Newprop.seqStress = CBool(gNewProp(4, cpidx))
            ' "A;B;C" gives Availlist {"A","B","C"}; an empty string gives a single empty choice.
            tcps = gNewProp(3, cpidx).ToString.Split(";")
            ReDim Newprop.Availlist(UBound(tcps))
            For choiceIdx = 0 To UBound(tcps)
                Newprop.Availlist(choiceIdx) = tcps(choiceIdx)
            Next
            ColProperties.Add(Newprop)

        Next

    End Sub
    ''' <summary>
    ''' Hands each property's stress id and sequential flag to the parameter layer; properties not
    ''' yet registered pass sid 0.
    ''' </summary>
    Friend Sub StoreCustomProperties(ByRef lParamLayer As clsParamLayer)
        For Each Cp As CustomProperty In ColProperties
            lParamLayer.AddParam(Cp.sid, Cp.seqStress)
        Next
    End Sub


    ''' <summary>
    ''' Checks a value against every property whose "ModName.UserName" equals StrName. It sets
    ''' ValidateOption to 1, assigns the value through a late-bound Let, then restores the old
    ''' ValidateOption. ParaMValid reflects only the last match. The return value says whether any
    ''' property matched, not whether the value was valid.
    ''' </summary>
    Friend Function ValidateProperty(ByVal StrName As String, ByRef strValue As String, _
                          ByRef ParaMValid As Boolean, ByVal Label As String) As Boolean
        Dim lCp As List(Of CustomProperty)
        lCp = ColProperties.FindAll(Function(aa As CustomProperty) aa.StrName = StrName)
        For Each Cp As CustomProperty In lCp
            Try
                Dim iVal As Short
                iVal = Cp.obj.ValidateOption
                Cp.obj.ValidateOption = 1
                ' The inner Try keeps a rejected value from skipping the restore of
                ' ValidateOption.
                Try
                    Call CallByName(Cp.obj, Cp.PropName, CallType.Let, strValue)
                    ParaMValid = True
                Catch ex As Exception
                    ParaMValid = False
                    gUserMsgBox(Label & "Error when trying to set " & StrName & " to " & strValue & vbCr & ex.Message, vbOKOnly, "Quasi 97")
                End Try
                Cp.obj.ValidateOption = iVal
            Catch ex As Exception
                ExceptionHandler(Label & "Failed to Validate " & StrName, ex, ErrModID)
            End Try
        Next
        Return lCp.Count > 0

    End Function
    ''' <summary>
    ''' Sets every matching property to the requested value and hands back the previous value in
    ''' strValue. For example, with strValue "5" and two matches holding "3" and "4", both become
    ''' "5" and strValue ends as "4". newVal is copied first so later matches still get "5" after
    ''' strValue is overwritten.
    ''' </summary>
    Friend Function ChangeProperty(ByVal StrName As String, ByRef strValue As String) As Boolean
        Dim tvar As String = ""
        Dim newVal As String = strValue
        Dim lCp As List(Of CustomProperty)
        lCp = ColProperties.FindAll(Function(aa As CustomProperty) aa.StrName = StrName)
        For Each Cp As CustomProperty In lCp
            Try
                tvar = CStr(CallByName(Cp.obj, Cp.PropName, CallType.Get))
                CallByName(Cp.obj, Cp.PropName, CallType.Let, newVal)
                strValue = tvar
            Catch ex As Exception
                gUserMsgBox("Error when trying to set " & Cp.ModName & "." & StrName & " to " & newVal & vbCr & ex.Message, _
                        MsgBoxStyle.Information, "Quasi 97")
            End Try
        Next
        Return lCp.Count > 0
    End Function


    ''' <summary>
    ''' Terminates one module and drops its custom properties, then tells every remaining wrapper
    ''' that the options changed. hPtr is not cleared here. A negative index exits right after the
    ''' splash is shown, and Finally still hides it.
    ''' </summary>
    <ComVisible(False)> _
    Friend Sub deActivateModule(ByVal singleModIdx As Short)



        Dim Started As Boolean

        Try
            Show(oFrmSplash)
            System.Windows.Forms.Application.DoEvents()
            oFrmSplash.BringToFront()
            oFrmSplash.Activate()
            If singleModIdx < 0 Then Exit Sub
            Dim tobj As String
            tobj = ModuleList(singleModIdx).eClassName & "-" & _
                    ModuleList(singleModIdx).eInstance
            tobj = StrConv(tobj, vbUpperCase)
            Try
                Dim hOption As clsHardwareOption
                hOption = ModuleList(singleModIdx).hPtr
                If hOption IsNot Nothing Then
                    RemoveCustProperties(hOption)
                    hOption.Terminate()
                End If
            Catch ex As Exception
                ExceptionHandler("deactivateModule1 ", ex, ErrModID)
            End Try
            gStatus.Message = "----------~~~----------"
            Dim i As Integer
            For i = 0 To ModuleList.Count - 1
                If ModuleList(i).hPtr IsNot Nothing Then ModuleList(i).hPtr.NotifyOptionsUpdated()
            Next

            If Started Then StoreParameters()

        Catch ex As Exception
            ExceptionHandler("deActivateModule ", ex, ErrModID)
        Finally
            ' Runs on every exit, including the early one, so the splash never stays up with its
            ' warnings showing.
            oFrmSplash.Hide()
            oFrmSplash.lblWarning.Visible = False
            oFrmSplash.lblMagnetWarning.Visible = False
            oFrmSplash.cmdHide.Visible = True
        End Try
    End Sub
    ''' <summary>
    ''' Matches on the owner's current "Class-Instance" name, the same key PopulateColProperties
    ''' stores in OptName.
    ''' </summary>
    Private Sub RemoveCustProperties(ByRef hOption As clsHardwareOption)
        Dim tname As String

        If ColProperties.Count > 0 Then
            tname = hOption.ClassName & "-" & hOption.InstanceName
            ColProperties.RemoveAll(Function(aa As CustomProperty) aa.OptName = tname)
        End If
    End Sub

    ''' <summary>
    ''' With singleModIdx &gt;= 0, it restarts only that entry. Otherwise it tears every wrapper
    ''' down in reverse order and rebuilds them in list order. Optionless skips starting modules in
    ''' the full rebuild, so wrappers exist but are not activated, and it suppresses the failure
    ''' prompts in both modes. ChangeMade makes the table be stored only when an instance name was
    ''' resolved and remembered.
    ''' </summary>
    Friend Sub ActivateModules(Optional ByRef singleModIdx As Short = -1, _
                      Optional ByRef Optionless As Boolean = False)
        Dim gHoptSerLive As clsHardwareOption
        Dim ModuleIdxSer As Short  'used only if option is being served live
        Dim funcNames As String() = Nothing
        Dim ChangeMade As Boolean
        Dim s As String()
        Try
            Show(oFrmSplash)
            System.Windows.Forms.Application.DoEvents()
            oFrmSplash.BringToFront()
            oFrmSplash.Focus()
            If singleModIdx >= 0 Then
                ModuleIdxSer = singleModIdx
                Dim tobj As String
                With ModuleList(ModuleIdxSer)
                    tobj = .eClassName & "-" & .eInstance
                End With
                tobj = StrConv(tobj, vbUpperCase)
                Try
                    ' The old instance is terminated before a new wrapper replaces it; errors here
                    ' are ignored so the restart still proceeds.
                    gHoptSerLive = ModuleList(singleModIdx).hPtr
                    If gHoptSerLive IsNot Nothing Then
                        gHoptSerLive.Terminate()
                    End If
                Catch
                End Try
                If singleModIdx <= ModuleList.Count - 1 Then
                    gHoptSerLive = New clsHardwareOption
                    With ModuleList(ModuleIdxSer)
                        gHoptSerLive.Initialize(.eClassName, .eInstance, .eFunctions)
                        ' A stored "0,1" becomes {"0","1"} for SetChannelsStr.
                        s = .eChannels.Split(",")
                        gHoptSerLive.SetChannelsStr(s)
                        ' A disabled entry or set GBlockStoreParameters leaves the wrapper
                        ' unactivated and tells the user.
                        If .eEnable And Not GBlockStoreParameters Then
                            If ActivateModule(gHoptSerLive) Then
                                .eInstance = gHoptSerLive.InstanceName
                                ChangeMade = True
                            End If
                        Else
                            gUserMsgBox("Selected module is disabled. Enable it first then click Activate", vbOKOnly, "Quasi 97")
                        End If

                    End With
                    ' The wrapper is stored even when activation failed, so other code checks
                    ' Present or Active rather than hPtr alone.
                    ModuleList(ModuleIdxSer).hPtr = gHoptSerLive
                    With gHoptSerLive
                        Call .GetAllFunctions(funcNames)
                        If Not .Present And Not Optionless Then
                            RootMsgBox("Option " & .ClassName & " - " & .InstanceName & " initialization failed.", MsgBoxStyle.Critical + vbOKCancel, "Quasi97")
                        End If
                    End With

                End If
            Else
                ' Reverse order tears down later modules before earlier ones, and hPtr is cleared
                ' so nothing stale survives a failed rebuild.
                For ModuleIdxSer = ModuleList.Count - 1 To 0 Step -1
                    gHoptSerLive = ModuleList(ModuleIdxSer).hPtr
                    If gHoptSerLive IsNot Nothing Then
                        gHoptSerLive.Terminate()
                    End If
                    gHoptSerLive = Nothing
                    ModuleList(ModuleIdxSer).hPtr = Nothing
                Next
                For ModuleIdxSer = 0 To ModuleList.Count - 1
                    gHoptSerLive = New clsHardwareOption
                    With ModuleList(ModuleIdxSer)
                        gHoptSerLive.Initialize(.eClassName, .eInstance, .eFunctions)
                        s = .eChannels.Split(",")
                        gHoptSerLive.SetChannelsStr(s)
                        If .eEnable And Not GBlockStoreParameters And Not Optionless Then
                            If ActivateModule(gHoptSerLive) Then
                                .eInstance = gHoptSerLive.InstanceName
                                ChangeMade = True
                            End If
                        End If
                        ModuleList(ModuleIdxSer).hPtr = gHoptSerLive
                    End With
                    With gHoptSerLive
                        If Not .Present And Not Optionless Then
                            If RootMsgBox(.ClassName & " [" & .InstanceName & "] has failed." & vbCr & _
                                "Click OK to continue or CANCEL to stop initializiation of other modules.", _
                                                         MsgBoxStyle.OkCancel + vbCritical, "Quasi97") = DialogResult.Cancel Then
                                ' After Cancel, the entries that follow keep hPtr Nothing because
                                ' the teardown loop already cleared them.
                                Exit For 'stop at the 1st failure
                            End If
                        End If
                    End With

                Next
            End If
            System.Windows.Forms.Application.DoEvents()
            gStatus.Message = "----------~~~----------"
            ' Every wrapper is notified only after all activation is done, so each sees the final
            ' set of options.
            For ModuleIdxSer = 0 To ModuleList.Count - 1
                If ModuleList(ModuleIdxSer).hPtr IsNot Nothing Then ModuleList(ModuleIdxSer).hPtr.NotifyOptionsUpdated()
            Next
            If ChangeMade Then StoreParameters()
        Catch ex As Exception
            ExceptionHandler("ActivateModules", ex, ErrModID)
        Finally
            oFrmSplash.Hide()
            oFrmSplash.lblWarning.Visible = False
            oFrmSplash.lblMagnetWarning.Visible = False
            oFrmSplash.cmdHide.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' Terminates in reverse list order, dropping custom properties first; an exception stops the
    ''' loop and leaves the lower-indexed entries untouched.
    ''' </summary>
    Friend Sub DeActivateAll()
        Dim Idx As Short
        Dim lHopt As clsHardwareOption
        Try
            For Idx = ModuleList.Count - 1 To 0 Step -1
                If Not (IsNothing(ModuleList(Idx).hPtr)) Then
                    lHopt = ModuleList(Idx).hPtr
                    RemoveCustProperties(lHopt)
                    lHopt.Terminate()
                End If
                lHopt = Nothing
                ModuleList(Idx).hPtr = Nothing
            Next
        Catch ex As Exception
            ExceptionHandler("DeactivateAll", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' For each option with recover interest whose LastStatus has the error bit, it raises
    ''' RecoverInitiate, calls Recover, then raises RecoverTerminate with the returned text. Returns
    ''' True if any Recover returned non-zero. There is no handler here, so an exception reaches the
    ''' caller.
    ''' </summary>
    Friend Function RecoverAll() As Boolean

        Dim idx As Short       '--counter while scanning  list of options
        Dim tPtr As clsHardwareOption
        Dim tstr As String = ""
        Dim EventRaised As Boolean = False
        For idx = 0 To ModuleList.Count - 1
            tPtr = ModuleList(idx).hPtr
            If tPtr Is Nothing = False Then
                If (tPtr.EventInterests And eEventInt.eRecover) <> 0 _
                AndAlso (tPtr.LastStatus And clsHardwareOption.eStatus.eError) <> 0 Then
                    RaiseEvent RecoverInitiate(idx)
                    EventRaised = EventRaised Or (tPtr.Recover(tstr) <> 0)
                    RaiseEvent RecoverTerminate(idx, tstr)
                End If
            End If
        Next
        RecoverAll = EventRaised
    End Function


    ''' <summary>
    ''' Polls only entries with polling on, a wrapper and the eCheckHealth bit. A non-zero
    ''' CheckHealth result raises CheckHealthAlarm with the index and text, and the results are ORed
    ''' together. On an exception, polling is paused and False is returned even if earlier modules
    ''' raised alarms.
    ''' </summary>
    Friend Function CheckHealthAll() As Boolean
        Dim idx As Short       '--counter while scanning  list of options
        Dim tPtr As clsHardwareOption
        Dim tstr As String = ""
        Dim EventRaised As Boolean
        Try
            For idx = 0 To ModuleList.Count - 1
                If (ModuleList(idx).ePollEnable _
                        And ModuleList(idx).hPtr IsNot Nothing) Then
                    tPtr = ModuleList(idx).hPtr
                    If (tPtr.EventInterests And eEventInt.eCheckHealth) = 0 Then Continue For
                    Dim Alarm As Boolean
                    Alarm = tPtr.CheckHealth(tstr, CByte(Quasi.Start)) <> 0
                    If Alarm Then
                        RaiseEvent CheckHealthAlarm(idx, tstr)
                    End If
                    EventRaised = EventRaised Or Alarm
                End If
            Next
            CheckHealthAll = EventRaised
        Catch ex As Exception
            ExceptionHandler("CheckHealthAll", ex, ErrModID)
            PausePolling()
            CheckHealthAll = False
        End Try

    End Function

    ''' <summary>
    ''' Runs in reverse list order and reaches only active options with the eStartStop bit.
    ''' </summary>
    Friend Sub StartStopAll(ByRef doStart As Boolean)
        For idx As Short = ModuleList.Count - 1 To 0 Step -1
            Dim tptr As clsHardwareOption
            tptr = ModuleList(idx).hPtr
            If tptr Is Nothing = False Then
                If tptr.Active Then
                    If (tptr.EventInterests And eEventInt.eStartStop) <> 0 Then
                        tptr.StartStop(doStart)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same filtering as StartStopAll, using the eConnectHead bit.
    ''' </summary>
    Friend Sub ConnectHeadAll(ByVal doConnect As Byte)
        For idx As Short = ModuleList.Count - 1 To 0 Step -1
            Dim tptr As clsHardwareOption
            tptr = ModuleList(idx).hPtr
            If tptr Is Nothing = False Then
                If tptr.Active Then
                    If (tptr.EventInterests And eEventInt.eConnectHead) <> 0 Then
                        tptr.ConnectHead(doConnect)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' COM-facing form of GetPointerByNameNET: a missing module comes back as
    ''' UnknownWrapper(Nothing), so COM receives a null object reference (VT_UNKNOWN) instead of an
    ''' empty variant.
    ''' </summary>
    Public Function GetPointerByName(ByVal clName As String, _
        ByVal Inst As String) As Object
        Dim tptr As Object
        tptr = GetPointerByNameNET(clName, Inst)
        If tptr Is Nothing Then
            Return New UnknownWrapper(Nothing)
        Else
            Return tptr
        End If
    End Function

    <ComVisible(False)> _
    Public Function GetPointerByNameNET(ByVal clName As String, _
ByVal Inst As String) As Object
        ' Both sides are upper-cased, so the match ignores case. The first matching row's hPtr is
        ' returned, which is Nothing if that row was never activated.
        clName = clName.ToUpper
        Inst = Inst.ToUpper
        Dim o As ModTableItem
        o = ModuleList.Find(Function(mod0 As ModTableItem) mod0.eClassName.ToUpper = clName And mod0.eInstance.ToUpper = Inst)
        If o IsNot Nothing Then
            Return o.hPtr
        Else
            Return Nothing
        End If

    End Function
    Public Function GetPointerByFunction(ByVal FuncName As String) As Object
        Dim tptr As Object
        tptr = GetPointerByFunctionNET(FuncName)
        If tptr Is Nothing Then
            Return New UnknownWrapper(Nothing)
        Else
            Return tptr
        End If
    End Function
    ''' <summary>
    ''' Returns the first option, in list order, that declares the function; Item(1) is the first
    ''' one added by GetAddInsbyFunction.
    ''' </summary>
    <ComVisible(False)> _
    Public Function GetPointerByFunctionNET(ByVal FuncName As String) As Object
        Dim hColl As clsCollection
        hColl = GetAddInsbyFunction(FuncName)
        If hColl.Count() > 0 Then
            Return hColl.Item(1)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Collects wrappers whose function list contains FuncName exactly, with case respected. Exit
    ''' For adds each option at most once, and rows without a wrapper are skipped.
    ''' </summary>
    Public Function GetAddInsbyFunction(ByVal FuncName As String) As clsCollection
        Dim colx As clsCollection
        colx = New clsCollection

        Dim Idx1 As Short
        Dim Idx2 As Short
        Dim tPtr As clsHardwareOption
        Dim tcps As String() = Nothing
        For Idx1 = 0 To ModuleList.Count - 1
            tPtr = ModuleList(Idx1).hPtr
            If tPtr IsNot Nothing Then
                tPtr.GetAllFunctions(tcps)
                For Idx2 = 0 To UBound(tcps)
                    If tcps(Idx2) = FuncName Then
                        colx.Add(tPtr)
                        Exit For
                    End If
                Next
            End If
        Next
        Return colx
    End Function


    ''' <summary>
    ''' Empties HoptCol, then fills it so that position k+1 holds the first option serving channel
    ''' k, or Nothing, for k from 0 to the highest channel found. For example, A with channels {0,2}
    ''' and B with {1} gives [A, B, A]. HoptCol is late-bound and needs Count, Remove and Add.
    ''' </summary>
    Public Sub GetAddInsByChannel(ByVal FuncName As String, ByRef HoptCol As Object)
        Dim tCol As clsCollection
        Dim tPtr As clsHardwareOption
        Dim ADPts As Short() = Nothing
        Dim AidxB As Short
        Dim Aidx As Short
        Dim Aidx2 As Short
        Dim ADptr As Short
        Dim colidx As Short
        tCol = GetAddInsbyFunction(FuncName)
        While (HoptCol.Count > 0)
            HoptCol.Remove(1)
        End While
        colidx = 0

        For Aidx = 1 To tCol.Count
            tPtr = tCol.Item(Aidx)
            Call tPtr.GetChannels(ADPts)
            For AidxB = 0 To UBound(ADPts)
                ' ADptr starts at 0, so the next loop runs at least once; with no matching option,
                ' HoptCol ends holding a single Nothing.
                If ADPts(AidxB) > ADptr Then
                    ADptr = ADPts(AidxB)
                End If
            Next
        Next

        For Aidx = 0 To ADptr
            For AidxB = 1 To tCol.Count
                tPtr = tCol.Item(AidxB)
                tPtr.GetChannels(ADPts)
                For Aidx2 = 0 To UBound(ADPts)
                    If ADPts(Aidx2) = Aidx Then
                        HoptCol.Add(tPtr)
                    End If
                    ' Checked straight after each Add, so an option listing the same channel
                    ' twice, or a later option with that channel, is not added again.
                    If HoptCol.Count = Aidx + 1 Then Exit For
                Next
                If HoptCol.Count = Aidx + 1 Then Exit For
            Next
            If HoptCol.Count <> Aidx + 1 Then HoptCol.Add(Nothing)
        Next

    End Sub

    ''' <summary>
    ''' An empty path closes and drops the connection, which turns RestoreParameters and
    ''' StoreParameters into no-ops. Otherwise a new connection is built for the given file but not
    ''' opened; the load and store methods open and close it on each call.
    ''' </summary>
    Public Sub SetDBase(ByVal DbStr As String)
        Dim DBBuilder As New OleDb.OleDbConnectionStringBuilder
        DBBuilder.Provider = "Microsoft.ACE.OLEDB.12.0" 'Note:if you missing ACE list, install the MS Access database engine 2010 x64 
        Try
            If DbStr = "" Then
                If DBPtr IsNot Nothing AndAlso DBPtr.State <> ConnectionState.Closed Then
                    DBPtr.Close()
                End If
                DBPtr = Nothing
            Else
                DBPtr = New OleDbConnection
                DBBuilder.DataSource = DbStr
                DBPtr.ConnectionString = DBBuilder.ConnectionString
            End If

        Catch ex As Exception
            ExceptionHandler(ex.Source & " ", ex, ErrModID)
        End Try

    End Sub
    Public Sub New()

        MyBase.New()


    End Sub
    ''' <summary>
    ''' Runs in reverse list order and calls only active options with the eCurHeadEvents bit,
    ''' through the late-bound handle.
    ''' </summary>
    Public Sub Notifycurrentheadinitiate(ByRef Value As Short)
        For idx As Short = ModuleList.Count - 1 To 0 Step -1
            Dim tptr As clsHardwareOption
            tptr = ModuleList(idx).hPtr
            If tptr IsNot Nothing Then
                If tptr.Active Then
                    If (tptr.EventInterests And eEventInt.eCurHeadEvents) <> 0 Then
                        tptr.GetHandle.CurrentHeadInitiate(Value)
                    End If
                End If
            End If
        Next
    End Sub
    Public Sub NotifyCurrentheadTerminate(ByVal Value As Short)
        For idx As Short = ModuleList.Count - 1 To 0 Step -1
            Dim tptr As clsHardwareOption
            ' x is reset from Value on every pass, so a module that changes its ByRef argument
            ' does not alter what the next module receives.
            Dim x As Short = Value
            tptr = ModuleList(idx).hPtr
            If tptr IsNot Nothing Then
                If tptr.Active Then
                    If (tptr.EventInterests And eEventInt.eCurHeadEvents) <> 0 Then
                        tptr.GetHandle.CurrentHeadTerminate(x)
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' A module property exposed as a stress variable. obj and PropName are used by CallByName;
    ''' StrName "ModName.UserName" is the lookup key for ValidateProperty and ChangeProperty;
    ''' OptName ties it to its owner for removal; and sid is the registration id, 0 while
    ''' unregistered.
    ''' </summary>
    Class CustomProperty
        Public obj As Object
        Public ModName As String = ""
        Public PropName As String = ""
        Public UserName As String = ""
        Public OptName As String = ""
        Public Availlist As String()
        Public RestrictChoice As Boolean = False
        Public seqStress As Boolean = False
        Public sid As Short = 0
        Public ReadOnly Property StrName() As String
            Get
                Return ModName & "." & UserName
            End Get
        End Property
    End Class
End Class
