Option Explicit On
Imports System.IO
Imports System.Reflection
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports Quasi97.frmMain
Imports System.ComponentModel

''' <summary>
''' Represents a Quasi 97 application, containing units, Scheduler, uISI Comm and the old executive.
''' </summary>
''' <remarks>The key component of Quasi97. Only one copy connects to qst? databases.</remarks>
Partial Public Class QuasiCls
    ''' <summary>
    ''' While this is set, AddTest does not raise NotifyTestUpdate.
    ''' </summary>
    Private OpeningSetupFile As Boolean
    ''' <summary>
    ''' Keyed by the same shell keys as TestListLegacy.
    ''' </summary>
    <ComVisible(False)> Public TestList As SortedList(Of String, clsQSTTestNET) = New SortedList(Of String, clsQSTTestNET)
    ''' <summary>
    ''' Keyed by upper-case test ID.
    ''' </summary>
    <ComVisible(False)> Public RegisteredTestControls As SortedList(Of String, TestGuiType) = New SortedList(Of String, TestGuiType)
    ''' <summary>
    ''' Per test ID and setup, holds the user name and channel applied by AddTest.
    ''' </summary>
    Private TestNamesLookUp As Dictionary(Of TestIDSetup, AboutTest) = New Dictionary(Of TestIDSetup, AboutTest)

    ''' <summary>
    ''' Diagnostic objects are late-bound. Adding keys them by TestID in DiagTestsCol. Removing
    ''' unregisters them in diagnostic mode and always closes them.
    ''' </summary>
    Private Sub AddDiagTest(ByRef obj As Object, Optional ByRef doadd As Boolean = True, Optional ByRef DiagModeOn As Boolean = False)
        If doadd Then
            DiagTestsCol.Add(obj, CType(obj.TestID, String))
            If DiagModeOn Then
                RegisterTest(obj, obj.TestID)
                RegisterIconForTest(CType(obj.TestID, String), My.Resources.Diag)   'this is hack for diagnostic tests
            End If
        Else
            If DiagModeOn Then
                UnRegisterTest(obj, obj.TestID)
            End If
            obj.close()
        End If
    End Sub

    Private Sub RegisterDiagTests(Optional ByRef doregister As Boolean = True)
        ' The presence of this file switches diagnostic mode on. The diagnostic forms are always
        ' created and kept in DiagTestsCol, but they are registered as tests only in diagnostic
        ' mode.
        Dim diagmode As Boolean = File.Exists("c:\diagnostics.txt")
        Dim curmod As String
        Dim i As Integer
        Dim obj As Object
        If doregister Then
            ' The current module ID is swapped so the diagnostic tests are recorded under
            ' "Diagnostics", then it is restored.
            curmod = Mods.CurModuleID
            Mods.CurModuleID = "Diagnostics"
            obj = New frmDiag2001
            AddDiagTest(obj, True, diagmode)
            obj = New frm2xBarCalibration
            AddDiagTest(obj, True, diagmode)
            obj = New frm2xBarG3LL
            AddDiagTest(obj, True, diagmode)
            obj = New frmHSADiag
            AddDiagTest(obj, True, diagmode)
            obj = New frmPopcorn2Diag
            AddDiagTest(obj, True, diagmode)
            obj = New frmPopcornLL
            AddDiagTest(obj, True, diagmode)
            obj = New frm6xMux
            AddDiagTest(obj, True, diagmode)
            Mods.CurModuleID = curmod
        Else
            ' Always takes and removes item 1, because Collection is 1-based and shifts items down
            ' on Remove. The loop count is fixed at the start.
            For i = 1 To DiagTestsCol.Count
                obj = DiagTestsCol.Item(1)
                AddDiagTest(obj, False, diagmode)
                DiagTestsCol.Remove(1)
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Removes tests that are registered but not associated to a Test class. That disrepancy should rarely occur and happens 
    ''' when an add-in or test module is removed or renamed. This function is called AFTER registration for all tests is complete.
    ''' </summary>
    Public Sub RemoveGhostTests()
        Dim tst As TestShell
        Dim msg2 As String = ""
        Dim sKey As String
        For Each sKey In TestListLegacy.Keys
            tst = TestListLegacy(sKey)
            If Not tst.Registered Then
                Dim msg As String = "Test " & tst.TestID & "." & tst.UserName &
                                    " was not registered. That indicates that the test module was not installed or failed to unregister the test " &
                                    "when you removed it from Add-Ins." & vbCr &
                                    "Would you like to remove this test from the setup file?"
                ' Each unregistered test is asked about separately. Only the confirmed ones are
                ' unregistered and listed in msg2.
                If gUserMsgBox(msg, MsgBoxStyle.Question Or vbYesNo, "Quasi 97", 0) = MsgBoxResult.Yes Then
                    sKey = tst.TestID
                    tst = Nothing
                    UnregisterTestClass2(sKey)
                    msg2 = msg2 & sKey & vbCr
                End If
            End If
        Next
        ' Parameters are stored only if at least one test was removed.
        If msg2 <> "" Then
            gUserMsgBox("The following tests are removed from this setup: " & vbCr & vbCr & msg2 & vbCr & "Select Yes to Save Changes before exiting Quasi97. If the problem persists contact Contoso.", MsgBoxStyle.Exclamation, "Quasi 97", 0)
            StoreParameters()
        End If
    End Sub

#Region "Registration"

    ''' <summary>
    ''' Associates an icon to a test
    ''' </summary>
    ''' <param name="TestID">TestID i.e. 5020-KNOCK-01 or any string used as a Key.</param>
    ''' <param name="ico">Icon object to associate.</param>
    ''' <remarks></remarks>
    <ComVisible(False)>
    Public Sub RegisterIconForTest(ByVal TestID As String, ico As Icon)
        gModMain.RegisterTestIcon(TestID, ico, True)
    End Sub
    ''' <summary>
    ''' Associates an icon to a test.
    ''' </summary>
    ''' <param name="TestID">Test ID. i.e. 5020-KNOCK-01 or any string used as a unique Key.</param>
    ''' <param name="PictFile">Icon file to be associated.</param>
    ''' <remarks></remarks>
    Public Sub RegisterIconForTest(ByRef TestID As String, ByRef PictFile As String)
        Try
            ' A missing icon file is skipped without a message.
            If File.Exists(PictFile) Then gModMain.RegisterTestIcon(TestID, PictFile, True)
        Catch ex As Exception
            ExceptionHandler("Error registering icon for " & TestID & " " & PictFile, ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Register GUI controls for a test, and checks for the icon.
    ''' </summary>
    ''' <param name="testid">TestID i.e. 5020-Knock-01, usually the same as the Classic ActiveX Control Test Id.</param>
    ''' <param name="AssyName">Assembly name where the control .NET class resides.</param>
    ''' <param name="GUIClassName">Full Class Name, with namespace of the WinForm GUI Control.</param>
    ''' <param name="iconFile">Icon full file name.</param>
    ''' <remarks>A Test class can exist independently of the control.
    ''' New tests need not to call this method if the test Class is also a .NET GUI control and implements the requested members like the Form property.
    ''' </remarks>
    Public Sub RegisterTestControl(ByVal testid As String, ByVal AssyName As String, ByVal GUIClassName As String, ByVal iconfile As String)
        ' Keys are upper-cased so the lookup ignores case. The first registration of a test ID
        ' wins and later calls are ignored, while TestID keeps its original casing inside the
        ' entry.
        If Not RegisteredTestControls.ContainsKey(testid.ToUpper) Then
            Dim hIcon As Icon = My.Resources.SIN 'default to SIN icon
            Try
                ' An empty path or a file that cannot be loaded as an icon leaves the SIN icon.
                If iconfile <> "" Then hIcon = New Icon(iconfile)
            Catch
                hIcon = My.Resources.SIN 'File missing or bad icon
            End Try
            RegisteredTestControls.Add(testid.ToUpper, New TestGuiType() With {.AssyName = AssyName, .TestID = testid, .GUIControl = GUIClassName, .TestIcon = hIcon})
        End If
    End Sub
    ''' <summary>
    ''' Register GUI controls for a test.
    ''' </summary>
    ''' <param name="testid">TestID i.e. 5020-Knock-01, usually the same as the Classic ActiveX Control Test Id.</param>
    ''' <param name="AssyName">Assembly name where the control .NET class resides.</param>
    ''' <param name="GUIClassName">Full Class Name, with namespace of the WinForm GUI Control.</param>
    ''' <param name="ico">Icon object.</param>
    ''' <remarks>New tests need not to call this method if the test Class is also a .NET GUI control and implements the requested members like the Form property.
    ''' </remarks>
    <ComVisible(False)>
    Public Sub RegisterTestControl(ByVal testid As String, ByVal AssyName As String, ByVal GUIClassName As String, ByVal ico As Icon)
        ' Unlike the file overload, ico is stored as given, with no SIN fallback.
        If Not RegisteredTestControls.ContainsKey(testid.ToUpper) Then
            RegisteredTestControls.Add(testid.ToUpper, New TestGuiType() With {.AssyName = AssyName, .TestID = testid, .GUIControl = GUIClassName, .TestIcon = ico})
        End If
    End Sub

    ''' <summary>
    ''' Removes an icon previously registered to a test.
    ''' </summary>
    ''' <param name="testid">Test ID, key to find the icon.</param>
    ''' <remarks></remarks>
    Public Sub UnregisterTestControl(testid As String)
        ' Removes the whole GUI registration, including the icon and the control class name.
        If RegisteredTestControls.ContainsKey(testid.ToUpper) Then RegisteredTestControls.Remove(testid.ToUpper)
    End Sub

    ''' <summary>
    ''' Registers both TEST Class and GUI Control.
    ''' </summary>
    ''' <param name="TestID">TestID i.e. 5020-Knock-01. It must be updated in case of ActiveX legacy tests if the classname has been changed. Otherwise results are not stored.</param>
    ''' <param name="AssyName">Assembly name where the control .NET class resides.</param>
    ''' <param name="ClassName">Full Class Name, with namespace of the Quasi Test Class. Not needed if GUIClassName is also the Test Object (GUI and Test are in the same class).</param>
    ''' <param name="iconFile">Icon full file name.</param>
    ''' <param name="guiClass">Full Class Name, with namespace of the WinForm GUI Control.</param>
    ''' <remarks>New tests need not to call this method if the test Class is also a .NET GUI control and implements the requested members like the Form property.
    ''' Calls RegisterTestClass and RegisterTestControl</remarks>
    Public Sub RegisterTestClassNET(TestID As String, AssyName As String, ClassName As String, iconFile As String, guiClass As String)
        ' Each call loads the icon file on its own, and a bad file gives SIN in both.
        RegisterTestClass(TestID, ClassName, iconFile)
        RegisterTestControl(TestID, AssyName, guiClass, iconFile)
    End Sub
    ''' <summary>
    ''' Registers both TEST Class and GUI Control.
    ''' </summary>
    ''' <param name="TestID">TestID i.e. 5020-Knock-01. It must be updated in case of ActiveX legacy tests if the classname has been changed. Otherwise results are not stored.</param>
    ''' <param name="AssyName">Assembly name where the control .NET class resides.</param>
    ''' <param name="ClassName">Full Class Name, with namespace of the Quasi Test Class. Not needed if GUIClassName is also the Test Object (GUI and Test are in the same class).</param>
    ''' <param name="ico">Icon object.</param>
    ''' <param name="guiClass">Full Class Name, with namespace of the WinForm GUI Control.</param>
    ''' <remarks>New tests need not to call this method if the test Class is also a .NET GUI control and implements the requested members like the Form property.
    ''' Calls RegisterTestClass and RegisterTestControl</remarks>
    <ComVisible(False)>
    Public Sub RegisterTestClassNET(TestID As String, AssyName As String, ClassName As String, ico As Icon, guiClass As String)
        RegisterTestClass(TestID, ClassName, ico)
        RegisterTestControl(TestID, AssyName, guiClass, ico)
    End Sub

    ''' <summary>
    ''' A new test ID gets one entry per setup stored in the setup file, or a single setup-0 entry.
    ''' For a known ID, every shell is marked registered and given an instance.
    ''' </summary>
    Private Sub RegisterTestClass2(ByVal TestID As String, ByVal ClassName As String)
        Dim comp As Char = "."
        Dim setup As Short
        Dim prevsetups As List(Of Short)
        Dim tst As TestShell = Nothing
        Try
            setup = -1
            If TestObj(TestID, setup) Is Nothing Then
                tst = New TestShell()
                tst.Registered = True
                tst.ModuleID = Mods.CurModuleID
                tst.TestID = TestID
                tst.ClassID = ClassName
                Try
                    Dim s2() As String = ClassName.Split(comp)
                    ' The text before the first dot names the assembly, and the type name is built
                    ' from the first two segments. "Asm.Cls" loads type Asm.Cls from assembly Asm,
                    ' and any further segments are ignored. ClassName keeps the caller's case, as the
                    ' type lookup is case-sensitive.
                    tst.TestPtr = TryCast(Activator.CreateInstance(s2(0), s2(0) & comp & s2(1)).Unwrap, clsQSTTestNET)
                    prevsetups = CType(tst.TestPtr, clsQSTTestNET).CheckRecords(SetupTmpFileName)
                    ' With no stored records the test ID is still listed, as a setup-0 entry.
                    If prevsetups.Count = 0 Then
                        setup = 0
                        AddTest(TestID, setup, ClassName)
                    Else
                        For I As Integer = 0 To prevsetups.Count - 1
                            setup = prevsetups(I)
                            AddTest(TestID, setup, ClassName)
                            ' AddTest takes Setup ByRef, so the value it leaves is written back.
                            prevsetups(I) = setup
                        Next
                    End If
                    tst.NETOBJ = True
                Catch exe As FileNotFoundException
                    tst.TestPtr = UTILS.CreateObjectWithWarning(ClassName)
                    tst.NETOBJ = False
                    Try
                        Dim tempS1(0) As Short, tempCol As New clsCollection
                        With tst
                            .TestPtr.setdbase(SetupTmpFileName, tempCol)
                            If tempCol.Count = 0 Then
                                setup = 0
                                AddTest(TestID, setup, ClassName)
                            Else
                                For I As Integer = 1 To tempCol.Count()
                                    Dim stp As Short = tempCol.Item(I)
                                    AddTest(TestID, stp, ClassName)
                                Next I
                            End If
                        End With
                    Catch ex As Exception
                        Dim msg As String = "RegisterTest Class. Please change setdbase function to accept object instead of collection " & ClassName
                        gUserMsgBox(msg, MsgBoxStyle.OkOnly, "Quasi 97", 0)
                    End Try
                End Try
                ' This shell is never put into TestListLegacy. It only reads the stored setups,
                ' which AddTest has already turned into real entries, so its object is released
                ' here.
                If Not tst.NETOBJ Then Marshal.FinalReleaseComObject(tst.TestPtr)
                tst.TestPtr = Nothing
                tst = Nothing

            Else  ' its in the list wo renaming it
                ' Test IDs loaded from the setup file already have shells. Each one is marked
                ' registered and passed to AddTest with its own setup.
                For Each tst In TestListLegacy.Values
                    If tst.TestID = TestID Then
                        tst.Registered = True
                        tst.ClassID = ClassName
                        tst.ModuleID = Mods.CurModuleID
                        AddTest(TestID, tst.Setup, "")    'Fix all setups NetObj property
                    End If
                Next
            End If
        Catch ex As Exception
            ExceptionHandler("RegisterTestClass " & ClassName & " ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Registers the class for the specific TestID, sets up the name, icon, etc.
    ''' </summary>
    ''' <param name="TestID">TestID i.e. 5020-Knock-01. It must be updated in case of ActiveX legacy tests if the classname has been changed. Otherwise results are not stored.</param>
    ''' <param name="ClassName">Full name including Namespace of the Quasi Test class.</param>
    ''' <param name="ico">Icon object.</param>
    ''' <remarks>New tests implement classes based on iQSTTest or System.Windows.Forms</remarks>
    <ComVisible(False)> Public Sub RegisterTestClass(ByVal TestID As String, ByVal ClassName As String, ByVal ico As Icon)
        ' A missing icon falls back to SIN before it is registered.
        If ico Is Nothing Then ico = My.Resources.SIN
        gModMain.RegisterTestIcon(TestID, ico, True)
        RegisterTestClass2(TestID, ClassName)
    End Sub

    ''' <summary>
    ''' Registers the class for the specific TestID, sets up the name, icon, etc.
    ''' </summary>
    ''' <param name="TestID">TestID i.e. 5020-Knock-01. It must be updated in case of ActiveX legacy tests if the classname has been changed. Otherwise results are not stored.</param>
    ''' <param name="ClassName">Full name including Namespace of the Quasi Test class.</param>
    ''' <param name="iconFile">Icon full file name.</param>
    ''' <remarks>New tests implement classes based on iQSTTest or System.Windows.Forms. Substutute legacy method RegisterIconForTest.</remarks>
    Public Sub RegisterTestClass(ByVal TestID As String, ByVal ClassName As String, Optional ByRef iconFile As String = "")
        Dim ico As Icon = My.Resources.SIN
        Try
            ' Any failure while loading the icon keeps the SIN default.
            If iconFile <> "" AndAlso File.Exists(iconFile) Then ico = New Icon(iconFile)
        Catch ex As Exception
        End Try
        gModMain.RegisterTestIcon(TestID, ico, True)
        RegisterTestClass2(TestID, ClassName)
    End Sub

    ''' <summary>
    ''' Updates the number of setups for Tests registered from the same class Id. Legacy Tests use this.
    ''' </summary>
    ''' <param name="ClsId">Registered Class ID for all Tests.</param>
    ''' <param name="Positive">useless parameter</param>
    ''' <remarks>Legacy tests use this as other tests are directly inherited from iQSTTest.</remarks>
    Friend Sub UpdateNumberOfSetups(ByVal ClsId As String, ByVal Positive As Boolean)
        Dim nb As Short = 0
        ' Two passes: the first counts, the second writes the same total to every shell of the
        ' class. Three shells with ClassID "A.B" each end with NumberOfSetups = 3.
        For Each tst2 As TestShell In TestListLegacy.Values
            If tst2.ClassID = ClsId Then nb += CShort(1)
        Next
        For Each tst2 As TestShell In TestListLegacy.Values
            If tst2.ClassID = ClsId Then tst2.NumberOfSetups = nb
        Next
    End Sub

    ''' <summary>
    ''' Adds a test/setup to the main list, keeping the class identity.
    ''' </summary>
    ''' <param name="TestID">Test ID as a string.</param>
    ''' <param name="Setup">Setup Key. A number between 1 and 32000.</param>
    ''' <param name="ClassID">Optional Identifier (header) that is common to a group of tests. i.e. "Popcorn. it can help setting default values</param>
    ''' <returns>Key of the test, or an empty string on failure.</returns>
    ''' <remarks>Cleaning and removal of setups/tests is done by other methods. This just add them.</remarks>
    Public Function AddTest(ByRef TestID As String, Optional ByRef Setup As Short = -1, Optional ByRef ClassID As String = "") As String
        ' With Setup >= 0, that exact setup is added if it is missing. With a negative Setup, a
        ' free setup number is chosen and returned through Setup.
        Dim cond As Boolean
        Dim s2() As String = Split(ClassID, ".")
        Dim tc As Collection = New Collection()
        Dim tst As TestShell
        Dim tstid As TestIDSetup = Nothing
        Dim addevent As Boolean

        Try
            If Setup >= 0 Then
                tst = TestObj(TestID, Setup)
                s2 = Split(ClassID, ".")
                If (tst Is Nothing) Then
                    tst = New TestShell
                    tst.Registered = True
                    tst.Key = TestKey()
                    tst.ClassID = ClassID
                    tst.ModuleID = Mods.CurModuleID
                    tstid = New TestIDSetup(TestID, Setup)
                    If TestNamesLookUp.ContainsKey(tstid) Then
                        tst.UserName = TestNamesLookUp(tstid).UserName
                        tst.MyChannel = TestNamesLookUp(tstid).AssocChannel
                    Else
                        ' Without a stored name the setup number becomes the name, so setup 3 is
                        ' shown as "3".
                        tst.UserName = Setup.ToString
                    End If
                    TestListLegacy.Add(tst.Key, tst)
                    UpdateNumberOfSetups(ClassID, True)   '2004/12/14
                End If
                tst.MultiSetup = True
                ' Setup 0 gets no test object; only its ID, setup number and name are set.
                If Setup > 0 Then                                'For COMPLETE test setup only NEW TESTS
                    Try
                        tst.TestPtr = TryCast(Activator.CreateInstance(s2(0), s2(0) & "." & s2(1)).Unwrap, clsQSTTestNET)
                        tst.TestPtr.key = tst.Key
                        tst.NETOBJ = True
                        TestList.Add(tst.Key, CType(tst.TestPtr, clsQSTTestNET))
                    Catch
                        tst.TestPtr = UTILS.CreateObjectWithWarning(tst.ClassID)
                        tst.NETOBJ = False
                    End Try

                    tst.TestID = TestID
                    tst.Setup = Setup
                    ' SetDBase is late-bound. Objects whose SetDBase takes only the file name are
                    ' retried with one argument.
                    Try
                        tst.TestPtr.SetDBase(SetupTmpFileName, Nothing)
                    Catch
                        tst.TestPtr.SetDBase(SetupTmpFileName)
                    End Try
                    tst.TestPtr.RestoreParameters()      'needed when the Setup Form is not loaded for real setups.
                    tst.UserName = tst.UserName 'by updating the username the Cur par values are copied to the TestPtr

                Else  'LEGACY ActiveX TESTS ONLY tst.TestID is not enough to find-substitute the class
                    tst.TestID = TestID
                    tst.Setup = Setup
                    tst.UserName = tst.UserName 'by updating the username the Cur par values are copied to the TestPtr
                End If
                gModMain.TestTreeChanged(tst, False)
            Else
                Dim j As Short
                ' A setup-0 shell is a placeholder for a registered test with no setups. When one
                ' exists it becomes setup 1 instead of a new shell being created.
                tst = TestObj(TestID, 0)

                If tst Is Nothing Then    ' Any setup is valid
                    ' When no class is given, the class of an existing setup of this test is used.
                    If ClassID = "" Then ClassID = TestObj(TestID, -1).ClassID

                    ' Finds the lowest setup number from 1 to 32000 that this test ID does not use
                    ' yet. With setups 1, 2 and 4 present, j stops at 3. If every number is taken,
                    ' the loop ends with j = 32001.
                    For j = 1 To 32000
                        cond = False
                        For Each tst In TestListLegacy.Values
                            If tst.TestID = TestID And tst.Setup = j Then
                                cond = True : Exit For
                            End If
                        Next
                        If cond = False Then Exit For
                    Next
                    If j > 32000 Then
                        ' All 32000 setup numbers are in use, and the empty key tells the caller
                        ' that nothing was added.
                        AddTest = "" : Exit Function
                    Else
                        Setup = j
                        tst = New TestShell
                        tst.Key = TestKey()
                        tst.Registered = True
                        tst.ClassID = ClassID
                        TestListLegacy.Add(tst.Key, tst)
                        addevent = True
                    End If
                Else
                    ClassID = tst.ClassID
                    Setup = 1     'New setup
                    addevent = True
                End If
                UpdateNumberOfSetups(ClassID, True)   '2004/12/14
                tst.MultiSetup = True
                tst.ModuleID = Mods.CurModuleID
                s2 = Split(ClassID, ".")
                Try
                    tst.TestPtr = TryCast(Activator.CreateInstance(s2(0), s2(0) & "." & s2(1)).Unwrap, clsQSTTestNET)
                Catch ex As Exception
                    tst.TestPtr = UTILS.CreateObjectWithWarning(ClassID)
                End Try


                If TypeOf tst.TestPtr Is clsQSTTestNET Then
                    tst.NETOBJ = True
                    tst.TestPtr.key = tst.Key
                    ' SortedList.Add throws on a duplicate key, so a shell already in TestList is
                    ' not added again.
                    If Not TestList.ContainsKey(tst.Key) Then
                        TestList.Add(tst.Key, CType(tst.TestPtr, clsQSTTestNET))
                    End If
                End If
                tst.TestID = TestID
                tst.Setup = Setup

                tst.TestPtr.SetDBase(SetupTmpFileName, Nothing)
                tst.TestPtr.RestoreParameters()      'needed when the Setup Form is not loaded for real setups.
                tstid = New TestIDSetup(TestID, Setup)
                If TestNamesLookUp.ContainsKey(tstid) Then
                    tst.UserName = TestNamesLookUp(tstid).UserName
                    tst.MyChannel = TestNamesLookUp(tstid).AssocChannel
                Else
                    tst.UserName = Setup.ToString
                End If
                gModMain.TestTreeChanged(tst, False)
            End If
            ' Only a newly created setup raises the update, and not while a setup file is being
            ' opened.
            If addevent And Not OpeningSetupFile Then
                NotifyTestUpdate()
            End If
            ' Returns the shell key. Any exception returns an empty string.
            AddTest = tst.Key
        Catch ex As Exception
            ExceptionHandler("AddTest " & TestID & " ", ex, ErrModID)
            AddTest = ""
        End Try
    End Function

    ''' <summary>
    ''' Removes the Test from the setup file.
    ''' </summary>
    ''' <param name="TestUniqueKey"></param>
    ''' <remarks>To unregister the Quasi controls at exit of the module use Menu.CloseForm method, in this section CloseForm is only used to unload from Quasi.</remarks>
    Public Sub RemoveTest(ByRef TestUniqueKey As String)
        Dim tst As TestShell
        Try
            ' An unknown key throws here and ends in the handler below, so nothing is removed.
            tst = TestListLegacy.Item(TestUniqueKey)

            ' Only real setups are removed, and a key pointing to a setup-0 placeholder does
            ' nothing.
            If tst.Setup > 0 Then       'ok tst exists substitute the class
                ' If substitution fails, nothing is removed and no update is raised.
                If Not SubstituteTest(tst, False) Then Exit Sub

                tst.Setup = tst.Setup
#If Not HSCRISEL Then
                tst.TestPtr.SetDBase(SetupTmpFileName, Nothing) 'this one has the right DB to remove the record from.
                tst.TestPtr.RemoveRecord()
                ' Detaches the object from the setup file once its record is gone.
                tst.TestPtr.SetDBase("", Nothing)
#End If
                ' Cleared before the object is released, so the current-test reference does not
                ' outlive it.
                If gModMain.CurTestNet Is tst.TestPtr Then gModMain.CurTestNet = Nothing
                If tst.NETOBJ Then
                    Try
                        Dim itst As iQSTUserControl = TestControls(tst.Key)
                        ' A failure here, such as no control stored under this key, is ignored so
                        ' the removal continues.
                        If Not itst.MenuPTR.IsDisposed Then itst.MenuPTR.Dispose()
                    Catch
                    End Try
                Else
                    tst.TestPtr.TestForm.CloseForm()
                End If
                If Not tst.NETOBJ Then Marshal.FinalReleaseComObject(tst.TestPtr)
                tst.TestPtr = Nothing       'With .NETOBJ=False will call the Class_Terminate on the forms(this closes the forms)

                ' NumberOfSetups counts shells that share the ClassID. When others remain, this
                ' shell is dropped from both lists. When it is the last, it stays as a setup-0
                ' placeholder so the test ID remains registered.
                If tst.NumberOfSetups > 1 Then
                    TestListLegacy.Remove(tst.Key)
                    If tst.NETOBJ Then TestList.Remove(tst.Key)
                    UpdateNumberOfSetups(tst.ClassID, False)
                    gModMain.TestTreeChanged(tst, True)
                    tst = Nothing
                Else
                    If tst.Setup > 0 Then gModMain.TestTreeChanged(tst, True)   'Dispose the GUI if any
                    tst.Setup = 0
                End If

                NotifyTestUpdate()

            End If
        Catch ex As Exception
            ExceptionHandler("RemoveTest", ex, ErrModID)
        End Try
    End Sub

#End Region

End Class
