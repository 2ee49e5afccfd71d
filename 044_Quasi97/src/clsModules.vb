' Keeps the configured add-in list (lstAddIns) and the live add-in objects (colModules, keyed by
' class name) in step, and saves the list to a Modules table through the ACE OLE DB provider.
' SetDBase sets the connection and calls RestoreParameters, which refills the list.
' ActivateModules then creates and initializes or disposes objects to match each entry's Enabled
' flag, and StoreParameters writes the list back. EnableHDWDepTests adds a missing class and may
' activate it. RunCustomStress and ValidateStressParam forward calls only to enabled add-ins that
' reported custom stress support.
Imports System.Runtime.InteropServices

<System.Runtime.InteropServices.ComVisible(True), System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> Public Class clsModules

    ''' <summary>
    ''' Hidden from COM; COM clients reach this list only through lstModules.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> Public lstAddIns As New List(Of lAddIn)  'References to configured submodules 
    ''' <summary>
    ''' Indexed from 1 by position (see CloseAllModules and the reverse loop in ActivateModules) or
    ''' by class name as key.
    ''' </summary>
    Public colModules As New clsCollection           'Collection of active submodules
    Public Event ModulesChanged()
    ''' <summary>
    ''' Set to the class name of each add-in just before ActivateModules tries to create it.
    ''' </summary>
    Public CurModuleID As String = "Quasi 97"

    Private Const ErrModID As String = "clsModules: "
    ''' <summary>
    ''' Stays Nothing until SetDBase gets a non-empty path, and while it is Nothing,
    ''' RestoreParameters and StoreParameters do nothing; each of them opens and closes it per call.
    ''' </summary>
    Private dbPTR As System.Data.OleDb.OleDbConnection

    Sub New()

    End Sub

    ''' <summary>
    ''' Each enabled entry not yet loaded is created, first as a .NET assembly and then as a COM
    ''' object if no dll file is found; it is checked, added and initialized. Each disabled entry
    ''' that is loaded is disposed after the user confirms. Collection items with no list entry are
    ''' then dropped.
    ''' </summary>
    Sub ActivateModules()
        'Sub for dynamic loading and unloading of submodules

        'Problems:
        '   Stopping submodules do not work as designed for some unknown reason


        Dim SubModAC As Object = Nothing
        Dim ni1 As Short, ni2 As Short
        Try
            Cursor.Current = Cursors.WaitCursor
            'Load/unload modules not present in List to the Collection:
            For ni1 = 0 To lstAddIns.Count - 1
                If lstAddIns(ni1).Enabled Then
                    If colModules.Contains(lstAddIns(ni1).ClassName) = True Then
                        SubModAC = colModules.Item(lstAddIns(ni1).ClassName)
                    Else 'Create new module to Collection
                        Dim IsQuasiAddIn As Boolean = False
                        CurModuleID = lstAddIns(ni1).ClassName
                        ' Clears the object left from an earlier entry, so a failed creation
                        ' leaves Nothing here, and the QuasiAddIn check fails instead of reading
                        ' the previous module.
                        If SubModAC IsNot Nothing Then SubModAC = Nothing
                        System.Windows.Forms.Application.DoEvents()
                        Try 'Supports Addins implemented in VB.Net 
                            ' Splits on '.', so "NoiseApp.Application" gives "NoiseApp" and the
                            ' file looked for is NoiseApp.dll.
                            Dim AssName() As String = lstAddIns(ni1).ClassName.Split(Chr(46))
                            Dim FName As String = AssName(0) 'Without dll extension
                            Dim AddAssembly As Reflection.Assembly = Nothing
                            ' The working directory is tried before NetPreampPath; when neither
                            ' has the file, the thrown FileNotFoundException routes to the COM
                            ' branch below.
                            If IO.File.Exists(FName & ".dll") Then
                                AddAssembly = Reflection.Assembly.LoadFrom(FName & ".dll")
                            ElseIf IO.File.Exists(NetPreampPath & FName & ".dll") Then
                                AddAssembly = Reflection.Assembly.LoadFile(NetPreampPath & FName & ".dll")
                            Else : Throw New IO.FileNotFoundException
                            End If
                            ' The type name is matched ignoring case; the instance is discarded
                            ' and the entry skipped if the assembly fails ValidateQuasiAddInNET.
                            SubModAC = AddAssembly.CreateInstance(lstAddIns(ni1).ClassName, True, Reflection.BindingFlags.Default, _
                                                                 Nothing, Nothing, Nothing, Nothing)
                            If AddAssembly Is Nothing OrElse Not Quasi.ValidateQuasiAddInNET(AddAssembly) Then
                                ' This skips to the next list entry, so later list entries are
                                ' still processed in this call.
                                SubModAC = Nothing : Continue For
                            End If
                        Catch exc As IO.FileNotFoundException
                            ' Reached only on FileNotFoundException; any other exception from the
                            ' .NET path goes to the outer Catch and ends the whole pass.
                            Try 'Supports Addins implemented in VB6
                                Dim AssName() As String = lstAddIns(ni1).ClassName.Split(Chr(46))
                                'Addin's property QuasiAddIn should be true, and there should be CLSID information in the registry
                                If Not Quasi.ValidateQuasiAddInCOM(AssName(0) & ".dll") Then Continue For
                                SubModAC = CreateObjectWithWarning(lstAddIns(ni1).ClassName)
                            Catch ex As Exception
                                ExceptionHandler("Can not create " & lstAddIns(ni1).ClassName, ex, ErrModID)
                            End Try
                        End Try
                        ' When creation failed, the late-bound call on Nothing throws, the error
                        ' is reported, and IsQuasiAddIn stays False, so nothing is added.
                        Try : IsQuasiAddIn = CBool(SubModAC.QuasiAddIn)
                        Catch ex As Exception
                            ExceptionHandler("AddIn " & lstAddIns(ni1).ClassName & " does not support this " & _
                                             "version of Quasi. Please add public property QuasiAddIn(as boolean) = true, if it does.", ex, ErrModID)
                        End Try
                        If IsQuasiAddIn Then
                            'Add submodule to the Collection
                            colModules.AddKeyed(SubModAC, lstAddIns(ni1).ClassName)
                            gStatus.Message = "Starting " & lstAddIns(ni1).ClassName & ""
                            ' Initialize2 receives a new Quasi97.Application; only a
                            ' MissingMethodException falls back to Initialize, and other errors
                            ' propagate to the outer Catch.
                            Try : SubModAC.Initialize2(New Quasi97.Application)
                            Catch exc As MissingMethodException
                                Try : SubModAC.Initialize()
                                Catch ex As Exception
                                    ExceptionHandler(lstAddIns(ni1).ClassName & " Inititalize or Initialize2", ex, ErrModID)
                                End Try
                            End Try
                        End If
                        ' Read for every creation attempt; a missing property or a Nothing object
                        ' gives False, which RunCustomStress and ValidateStressParam use to skip
                        ' the entry.
                        Try : lstAddIns(ni1).CustomStressSupport = CBool(SubModAC.CustomStressSupport)
                        Catch : lstAddIns(ni1).CustomStressSupport = False
                        End Try
                    End If
                Else
                    If colModules.Contains(lstAddIns(ni1).ClassName) = True Then
                        'Remove module from Collection
                        Try
                            Dim ret As Integer
                            SubModAC = colModules.Item(lstAddIns(ni1).ClassName)
                            ' Answering No sets the entry back to Enabled and saves it, so the
                            ' stored list matches the module that stays loaded.
                            ret = gUserMsgBox("This will remove all tests created by " & StrConv(lstAddIns(ni1).ClassName, vbUpperCase) & _
                                                " from Grading, Logging, etc. Do you wish to continue?", _
                                                MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Quasi 97", 0)
                            If ret = MsgBoxResult.Yes Then
                                ' dispose is tried first; objects without it fall back to
                                ' FinalReleaseComObject, and a failure there is ignored.
                                Try : SubModAC.dispose()
                                Catch exInt As Exception
                                    Try : Marshal.FinalReleaseComObject(SubModAC)  'For COM objects which don't have dispose, do not support IDispose
                                    Catch 'Release all COM, no problem if it doesn't work
                                    End Try
                                End Try
                                SubModAC = Nothing 'Release Object
                                System.Windows.Forms.Application.DoEvents()
                                colModules.Remove(lstAddIns(ni1).ClassName)
                                gStatus.Message = "Stopping " & lstAddIns(ni1).ClassName & ""
                                System.Windows.Forms.Application.DoEvents()
                            Else : lstAddIns(ni1).Enabled = True : StoreParameters()
                            End If
                        Catch exInt As Exception
                            ExceptionHandler(lstAddIns(ni1).ClassName & " Terminate", exInt, ErrModID)
                        End Try
                    End If
                End If
            Next
            gModMain.TestTreeChanged(Nothing, True)

            'Remove modules not present in List from the Collection
            While lstAddIns.Count < colModules.Count
                For ni1 = colModules.Count To 1 Step -1
                    For ni2 = 0 To lstAddIns.Count - 1
                        If colModules.Contains(lstAddIns(ni2).ClassName) AndAlso colModules(ni1).ModuleID = colModules(lstAddIns(ni2).ClassName).ModuleID Then
                            Exit For
                        End If
                    Next
                    If ni2 = lstAddIns.Count Then
                        gStatus.Message = "Stopping " & colModules(ni1).ModuleID
                        colModules.Remove(ni1)
                        System.Windows.Forms.Application.DoEvents()
                    End If
                Next
            End While
        Catch exInt As Exception
            ExceptionHandler("ActivateModules", exInt, ErrModID)
        Finally
            ' Runs even after an error, so the cursor and status are always restored and
            ' ModulesChanged is always raised.
            GC.Collect()
            gStatus.Clear()
            Cursor.Current = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            RaiseEvent ModulesChanged()
        End Try
    End Sub

    Sub CloseAllModules()
        Dim co As Object
        ' Always takes index 1 until the collection is empty.
        While colModules.Count > 0 'For next didn't work
            co = colModules.Item(1)
            Try
                co.dispose()
            Catch exInt As Exception
                Try
                    ' Only objects whose runtime type is a COM wrapper get a final release; all
                    ' errors here are swallowed.
                    If co.GetType.FullName = "System.__ComObject" Then
                        Marshal.FinalReleaseComObject(co)
                    End If
                Catch
                End Try
            End Try
            co = Nothing 'Release Object
            colModules.Remove(1)
        End While
        GC.Collect() : GC.Collect()
        System.Windows.Forms.Application.DoEvents()
        gModMain.TestTreeChanged(Nothing, True)
    End Sub

    ''' <summary>
    ''' Raises the RunCustomStress event in every sub module, which supports Custom Stress. Events should be handled in the appropriate sub module level.
    ''' </summary>
    Sub RunCustomStress(ByVal sM As clsStress.StressMode, ByVal UniqueEventID As Short, ByRef EventParams As String)
        ' Entries need both flags set; an exception from one module is reported, and the loop goes
        ' on to the rest.
        For i As Integer = 0 To lstAddIns.Count - 1
            If lstAddIns(i).CustomStressSupport And lstAddIns(i).Enabled Then
                Try : colModules.Item(lstAddIns(i).ClassName).RunCustomStress(sM, UniqueEventID, EventParams)
                Catch ex As Exception : ExceptionHandler("RunCustomStress", ex, ErrModID)
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Raises the ValidateStressParam event in every sub module, which supports Custom Stress. Events should be handled in the appropriate sub module level.
    ''' </summary>
    ''' <remarks>Based on custom stress paramter ID,check the input variable value. Return boolean value if true, no problem, if false the the value is not valid.</remarks>
    Sub ValidateStressParam(ByVal eID As Short, ByRef ParamValue As String, ByRef RetValue As Boolean)
        For i As Integer = 0 To lstAddIns.Count - 1
            If lstAddIns(i).CustomStressSupport And lstAddIns(i).Enabled Then
                Try : colModules.Item(lstAddIns(i).ClassName).ValidateStressParam(eID, ParamValue, RetValue)
                Catch ex As Exception : ExceptionHandler("RunCustomStress", ex, ErrModID)
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' A new entry starts enabled with no custom stress support; that flag is not stored by
    ''' StoreParameters and is re-read each time ActivateModules creates the module.
    ''' </summary>
    Public Class lAddIn
        Property ClassName As String = "NoiseApp.Application"
        Property Enabled As Boolean = True
        Property CustomStressSupport As Boolean = False
    End Class

    ''' <summary>
    ''' Converts lstAddIns to and from an Xarray through clsXarrayShell.
    ''' </summary>
    Property lstModules() As Object
        Get
            Return clsXarrayShell.ToXar(Me.lstAddIns)
        End Get
        Set(ByVal xar As Object)
            clsXarrayShell.FromXar(xar, Me.lstAddIns, "lAddIn", "Quasi97")
        End Set
    End Property


    ''' <summary>
    ''' Matches class names ignoring case; a class already listed is left untouched, even if it is
    ''' disabled. In remote mode a new entry is enabled and activated without asking; otherwise the
    ''' user decides, and a No stores it disabled. The list is saved in every case.
    ''' </summary>
    Sub EnableHDWDepTests(ByVal comclass As String)
        Dim lin As Boolean
        For i2 As Short = 0 To lstAddIns.Count - 1

            If StrConv(lstAddIns(i2).ClassName, vbUpperCase) = StrConv(comclass, vbUpperCase) Then lin = True : Exit For

        Next
        If Not lin Then
            Dim lstM As New lAddIn : lstM.ClassName = comclass : Me.lstAddIns.Add(lstM)
            ' The empty branch makes remote mode fall through to enabling the add-in.
            If gRemoteMode <> RemoteModeSettings.SwOff Then
            ElseIf gUserMsgBox("Your hardware can be used in " & comclass & ". Do you wish to enable this AddIn?", _
                                MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes Then
            Else : lstM.Enabled = False : GoTo Remark1
            End If
            lstM.Enabled = True : ActivateModules()
Remark1:
            StoreParameters()
        End If
    End Sub

    Public Sub RestoreParameters()
        Dim sSQL As String
        Dim c As System.Data.OleDb.OleDbCommand
        Dim dR As System.Data.OleDb.OleDbDataReader
        Dim lin As lAddIn
        If dbPTR Is Nothing Then
        Else
            Try
                sSQL = "SELECT * FROM Modules"
                c = New System.Data.OleDb.OleDbCommand(sSQL, dbPTR)
                dbPTR.Open()
                dR = c.ExecuteReader
                ' Cleared only after ExecuteReader succeeds, so a failure to open or query keeps
                ' the old list, while a failure during reading leaves only the rows read so far.
                lstAddIns.Clear()
                While dR.Read
                    lin = New lAddIn
                    lin.ClassName = dR.Item("Module") : lin.Enabled = dR.Item("Enable")
                    ' Rows with an empty module name are skipped.
                    If lin.ClassName <> "" Then lstAddIns.Add(lin)
                End While
            Catch exInt As Exception
                ExceptionHandler("RestoreParameters", exInt, ErrModID)
            Finally : If dbPTR.State <> Data.ConnectionState.Closed Then dbPTR.Close()
            End Try
        End If
    End Sub

    Public Sub StoreParameters()
        Dim c1, c2 As System.Data.OleDb.OleDbCommand
        If dbPTR Is Nothing Then
        Else
            Try
                ' The delete and the inserts run as separate commands, so an error after the
                ' delete leaves only the rows inserted so far.
                c1 = New System.Data.OleDb.OleDbCommand("DELETE * FROM Modules", dbPTR)
                c2 = New System.Data.OleDb.OleDbCommand("", dbPTR)
                dbPTR.Open()
                c1.ExecuteNonQuery()
                For Each lin As lAddIn In Me.lstAddIns
                    ' OLE DB binds '?' markers by position, so the two AddWithValue calls must
                    ' stay in column order; a Nothing class name is stored as "".
                    c2.CommandText = "INSERT INTO Modules ([Module],Enable) VALUES (?, ?)"
                    c2.Parameters.Clear()
                    c2.Parameters.AddWithValue("@Module", If(lin.ClassName, ""))
                    c2.Parameters.AddWithValue("@Enable", lin.Enabled)
                    c2.ExecuteNonQuery()
                Next
            Catch exInt As Exception
                ExceptionHandler("StoreParameters", exInt, ErrModID)
            Finally : If dbPTR.State <> Data.ConnectionState.Closed Then dbPTR.Close()
            End Try
        End If
    End Sub

    Public Sub SetDBase(ByVal DbStr As String)
        Dim connstr As New System.Data.OleDb.OleDbConnectionStringBuilder
        connstr.Provider = "Microsoft.ACE.OLEDB.12.0"
        Try
            ' An empty path closes and disposes the connection and sets it to Nothing, so saving
            ' and loading stop; any other path builds a new connection and loads the list at once.
            If DbStr = "" Then
                If dbPTR IsNot Nothing AndAlso dbPTR.State <> Data.ConnectionState.Closed Then dbPTR.Close()
                If dbPTR IsNot Nothing Then dbPTR.Dispose()
                dbPTR = Nothing
            Else
                dbPTR = New System.Data.OleDb.OleDbConnection
                connstr.DataSource = DbStr
                dbPTR.ConnectionString = connstr.ConnectionString
                RestoreParameters()
            End If
        Catch exInt As Exception
            ExceptionHandler(exInt.Source & " ", exInt, ErrModID)
        End Try
    End Sub
End Class
