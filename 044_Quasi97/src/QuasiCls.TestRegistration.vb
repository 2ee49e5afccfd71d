Option Explicit On

Imports NLog
Imports System.IO
Imports System.Collections.Generic
Imports QSTShare
Imports System.Windows.Forms
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.InteropServices

Partial Public Class QuasiCls
#Region " Members "

#End Region

    Public Sub RegisterTest(ByRef test As Object, ByRef iD As String) '3/30/06 modifeid to make iD passed ByRef
        Dim Exists As Short
        Dim sh As TestShell = Nothing
        Dim mymod As New Microsoft.VisualBasic.Collection  'collection module ID
        Dim st As String
        ' Setup is always 1 here; nothing in this method assigns any other setup number.
        Dim setup As Short = 1
        st = iD
        ' The ID is uppercased before the lookup, so ClassID values are always stored in upper
        ' case and matching ignores the caller's casing.
        iD = st.ToUpper
        Exists = 0
        ' A shell flagged MultiSetup is never matched here, so registering such a test always
        ' creates a fresh shell; only single-setup tests reuse an existing shell.
        For Each sh In TestListLegacy.Values
            If Not sh.MultiSetup Then 'don't let me find
                If sh.ClassID = iD Then
                    Exists = 1
                    Exit For
                End If
            End If
        Next
        Try
            If Exists = 0 Then   'new system 3/16/09
                'first time we ever ran the test and or hit register for the first time.
                'the registry testclass just created a new testclass
                sh = New TestShell
                ' The same key is used in TestListLegacy, TestList, TestControls and on the .NET
                ' test itself, so every later lookup and removal depends on it.
                sh.Key = TestKey()
                sh.Registered = True
                sh.Setup = setup  'manipulated by us
                sh.ClassID = iD
                sh.TestPtr = test
                sh.ModuleID = Mods.CurModuleID
                If TypeOf sh.TestPtr Is clsQSTTestNET Then
                    sh.NETOBJ = True
                Else
                    sh.NETOBJ = False
                End If
                sh.TestID = test.TestID  'always need test id.
                sh.UserName = "1"
                TestListLegacy.Add(sh.Key, sh)
                If sh.NETOBJ Then
                    TestList.Add(sh.Key, CType(sh.TestPtr, clsQSTTestNET))  'add to new list
                    CType(sh.TestPtr, clsQSTTestNET).Key = sh.Key
                End If
                UpdateNumberOfSetups(iD, True)
                ' While a setup file is opening, tests are not told of each registration one by
                ' one.
                If Not OpeningSetupFile Then NotifyTestUpdate()
            Else
                sh.Setup = setup  'manipulated by us
                sh.ClassID = iD
                sh.Registered = True
                sh.TestPtr = test
                sh.ModuleID = Mods.CurModuleID
                sh.TestID = test.TestID  '6/11/13 now use the whole key system.
                sh.UserName = "1"
                If TypeOf sh.TestPtr Is clsQSTTestNET Then
                    ' SortedList.Add throws on a duplicate key, so any earlier entry under this
                    ' key is removed before the reference is replaced.
                    If TestList.ContainsKey(sh.Key) Then TestList.Remove(sh.Key) '10/29/14
                    TestList.Add(sh.Key, CType(sh.TestPtr, clsQSTTestNET))  'add to new list
                    CType(sh.TestPtr, clsQSTTestNET).Key = sh.Key  'this helps establish and keep the key locked in every time.
                    sh.NETOBJ = True
                Else
                    sh.NETOBJ = False
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("RegisterTest0", ex, ErrModID)
        End Try


        Try 'handling of test...
            If sh.NETOBJ Then
                ' RegisteredTestControls is checked with the uppercased TestID, so its keys must
                ' be stored in upper case to match.
                If RegisteredTestControls.ContainsKey(sh.TestID.ToUpper) Then
                    gModMain.TestTreeChanged(sh, False)
                End If
            Else 'legacy test.
                If test.TestForm IsNot Nothing Then gModMain.TestTreeChanged(sh, False)
            End If
            RaiseEvent RegisterNewTest(iD) 'hope this does not cause an endless loop!
        Catch ex As Exception
            ExceptionHandler("RegisterTest", ex, ErrModID)
        End Try
    End Sub

    Public Sub UnRegisterTest(ByRef test As Object, ByRef iD As String)
        Dim Sh As TestShell = Nothing

        Try
            For Each shItem As TestShell In TestListLegacy.Values
                ' The shell is found by object identity, not by ID, so only the exact instance
                ' passed in is unregistered.
                If shItem.TestPtr Is test Then
                    Sh = shItem
                    ' While a setup file is closing, SubstituteTest is skipped for this shell.
                    If ClosingSetupFile Then
                        'dont dispose the test here as we do that in NEW().
                        Exit For
                    Else
                        SubstituteTest(Sh, True) '9/23/15 make sure we close down the offline tests. (this is not good??)
                        Exit For
                    End If
                End If
            Next

            Try
                If TypeOf test Is clsQSTTestNET Then
                    Try
                        ' CTA. Need to remove control from panel before deleting it??????
                        ' Without this, test control(s) get removed 1st, new controls created in their place
                        ' Then test control is disposed. 10/18/18
                        If TestControls.ContainsKey(Sh.Key) Then
                            CType(TestControls(Sh.Key), UserControl).Dispose()
                            TestControls.Remove(Sh.Key)
                        End If
                    Catch ex As Exception
                    End Try
                    If Sh IsNot Nothing Then gModMain.TestTreeChanged(Sh, True) 'We can redefine the listbox now.
                ElseIf Not TypeOf test Is clsQSTTestNET AndAlso test.TestForm IsNot Nothing Then
                    test.TestForm.close()
                    If Sh IsNot Nothing Then gModMain.TestTreeChanged(Sh, True) 'We can redefine the listbox now.
                End If
            Catch
            End Try
            If gModMain.CurTestNet IsNot Nothing Then
                If gModMain.CurTestNet Is test Then
                    gModMain.CurTestNet = Nothing
                End If
            End If
            If Sh IsNot Nothing Then
                ' Removing a missing key from a SortedList is a no-op, so legacy shells that never
                ' had a TestList entry are handled by the same two calls.
                TestListLegacy.Remove(Sh.Key)
                TestList.Remove(Sh.Key)
            End If
            ' The event is raised even when no matching shell was found.
            RaiseEvent UnRegisterNewTest(iD)

        Catch ex As Exception
            ExceptionHandler("UnRegisterTest", ex, ErrModID)
        End Try

    End Sub
    ''' <summary>
    ''' New method to unregister a whole test.  This should only happen if a user deletes the test via a new maint screen (only in new GUI for now)
    ''' </summary>
    Public Sub UnregisterTestClass2(ByVal TestID As String)
        Dim i As Short
        Dim Sh As TestShell
        Try
            i = 0
            ' The index only advances when nothing was removed, because removing an entry shifts
            ' the later values down one place; advancing after a removal would skip the next
            ' shell.
            Do Until i >= TestListLegacy.Count
                Sh = TestListLegacy.Values(i)
                If Sh.TestID = TestID Then
                    If Not ClosingSetupFile Then SubstituteTest(Sh, True)
                    If Sh.NETOBJ Then
                        Try
                            If TestControls.ContainsKey(Sh.Key) Then
                                CType(TestControls(Sh.Key), UserControl).Dispose()
                                TestControls.Remove(Sh.Key)
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                    If gModMain.CurTestNet Is Sh.TestPtr Then
                        gModMain.CurTestNet = Nothing
                    End If

                    If Sh.TestPtr IsNot Nothing Then
                        Try
                            If Not Sh.NETOBJ Then Sh.TestPtr.TestForm.CloseForm
                        Catch
                        End Try
                        gModMain.TestTreeChanged(Sh, True)

                        If Not Sh.NETOBJ Then
                            ' Legacy tests are released as COM objects, while .NET tests are
                            ' disposed instead.
                            Runtime.InteropServices.Marshal.FinalReleaseComObject(Sh.TestPtr)
                        Else
                            CType(Sh.TestPtr, clsQSTTestNET).Dispose()
                        End If
                        Sh.TestPtr = Nothing
                    End If
                    TestListLegacy.Remove(Sh.Key)
                    TestList.Remove(Sh.Key)
                Else
                    i = CShort(i + 1)
                End If
            Loop

        Catch ex As Exception
            ExceptionHandler("UnregisterTestClass ", ex, ErrModID)
        End Try
        ' This runs even after an exception, so the test tree is always rebuilt once all matching
        ' setups are gone.
        gModMain.TestTreeChanged(Nothing, True)
    End Sub
    <Obsolete("Use UnregisterTestClass2")>
    Public Sub UnregisterTestClass(ByRef TestID As String)
        UnregisterTestClass2(TestID)
    End Sub

    Public Function Test(ByRef TestID As String, Optional ByRef Setup As Short = -1) As clsQSTTestNET
        For Each TestShell As clsQSTTestNET In TestList.Values
            ' A negative Setup matches any setup, so the first match in key order is returned.
            If TestShell.TestID = TestID And (TestShell.Setup = Setup Or Setup < 0) Then Return TestShell
        Next
        Return Nothing
    End Function

    Public Function TestObj(ByRef TestID As String, Optional ByRef Setup As Short = -1) As TestShell
        For Each TestShell As TestShell In TestListLegacy.Values
            If TestShell.TestID = TestID And (TestShell.Setup = Setup Or Setup < 0) Then Return TestShell
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' returns the actual testshell object for the matching test object.
    ''' </summary>
    Public Function TestObj(ByVal Test As Object) As TestShell
        Dim Setup As Short = Nothing
        Dim ts As TestShell = Nothing
        If Test Is Nothing Then Return Nothing
        Try
            ' Setup is read late-bound; an object without a Setup member falls back to setup 1.
            Setup = Test.Setup
        Catch ex As Exception
            Setup = 1
        End Try
        Try
            With Test
                ts = TestObj(.TestID, Setup)
            End With
        Catch
        End Try
        Return ts
    End Function

    Public Sub ImportTestParameters(ByRef TestKey As String)
    End Sub

    Public Sub ExportTestParameters(ByRef TestKey As String)
    End Sub

    Public Sub NotifyTestUpdate()  'this is a way for the various tests to know if a menu value may have changed.. and they need to get it again.
        Dim i As Integer
        Dim namelist As Object
        namelist = New Microsoft.VisualBasic.Collection  'collection module ID
        ' The same empty collection is passed as both arguments.
        RaiseEvent QuasiTestsUpdated("", namelist, namelist)
        For i = 0 To TestListLegacy.Count - 1
            If TestListLegacy.Values(i).TestPtr IsNot Nothing Then
                Try
                    TestListLegacy.Values(i).TestPtr.QuasiTestsUpdated("", "")
                Catch ex As MissingMemberException
                Catch ex As Exception
                    ExceptionHandler("NotifyTestUpdate", ex, ErrModID)
                End Try
            End If
        Next
    End Sub

    Public Sub CreateCompleteSystemLogArrays(<Out()> ByRef SysHdrArray() As String, <Out()> ByRef SysArray() As Object, <System.Runtime.InteropServices.In()> ByVal TestStartTime As Date, ByRef syscols As Short) 'x12 changes
        ' Added 9/12/13
        ' Create the complete system parameter arrays.  Need to include parameters from Quasi97 AND Part Number Data
        ' These arrays are then needed for VB, for Xlog, we copy them into 2 LISTS.
        ' HAVE TO UPDATE THE ' CREATE SYSTEM LOG ARRAY in clsMisc...
        Dim i As Short, hdrList As ArrayList
        Dim valList As ArrayList
        Dim FormatType As Short
        ' hdrList holds headers and valList holds values; every Add to one must be matched by an Add to
        ' the other so header i always labels value i.
        hdrList = New ArrayList
        valList = New ArrayList
        FormatType = OptParams.LogFileType
        ' Formats 3 and 4 begin with a "System" section column and also carry Part ID, and the
        ' date key when one is given.
        If FormatType = LogTypes.LVF Or FormatType = LogTypes.DFF Then   'XLog and others
            hdrList.Add("")
            valList.Add("System")
            ' 4/9/13 removing to be consistent with Qsetup2k info capture.
            hdrList.Add("Part ID") 'this is correct
            valList.Add(SysParams.PartID)
            ' A start time equal to OLE Automation date 0 is treated as unset, so Date Key and
            ' Setup File are left out.
            If TestStartTime <> Date.FromOADate(0) Then   '9/15/13 only add if used, not blank.
                hdrList.Add("Date Key")
                valList.Add(TestStartTime.ToString("dd/MMM/yyyy HH:mm:ss"))

                Dim setupFileNoPath As String = UTILS.FileNameNoPath(SetupFileName)
                hdrList.Add("Setup File")
                valList.Add(setupFileNoPath)
            End If
        End If
        'this portion should be done in both cases.
        hdrList.Add("Tester SN")
        valList.Add(CurHdw.QSTSerNumber)
        hdrList.Add("Date")
        valList.Add(Today & " " & TimeOfDay)
        hdrList.Add("Grade Params") 'this will help a lot in post processing and subset testing.
        valList.Add(CreateGradeString())
        hdrList.Add("Application Version")
        valList.Add(RunningVersionQuasi97)
        hdrList.Add("Preamp Version")
        valList.Add(HSABuffBrd._curPreamp.DLLVersion)
        hdrList.Add("Preamp Update")
        valList.Add(LASTPREAMPDATE)
        'now get the xtra parameters.

        Dim params As New List(Of String)  ' 3/20/09 .net 3.5 concept.
        Dim vals As New List(Of String)
        Dim idx As Integer = SysParams.CreateLogArrays(params, vals)
        ' A negative idx means CreateLogArrays marked no special entry.
        If idx >= 0 Then 'we now have the vals.. need to put them into gsys
            ' Formats 2 and 5 keep the entry but prefix an apostrophe to its value.
            If FormatType = LogTypes.CSV Or FormatType = LogTypes.XLSX Then
                vals(idx) = "'" & vals(idx)
            End If
            If FormatType = LogTypes.LVF Or FormatType = LogTypes.DFF Then
                ' Formats 3 and 4 drop the entry from both lists together, keeping the lists the
                ' same length.
                params.RemoveAt(idx)
                vals.RemoveAt(idx)
            End If
        End If

        ' With no params the range is 0 to -1 and the loop does not run; vals must hold at least
        ' as many items as params.
        For i = 0 To CShort(params.Count - 1)
            valList.Add(vals.Item(i))
            hdrList.Add(params.Item(i))
        Next

        hdrList.Add("ABHV Offset")
        valList.Add(TConfig.Item(CurHdw.MRChannel))
        hdrList.Add("DaughterBoard SN")
        valList.Add(HSABuffBrd.DaughterBoardSN)
        hdrList.Add("Production Count")
        valList.Add(HSABuffBrd.ProdCount)
        ' A and B are added only when both are nonzero, so the column count changes with them.
        If HSAUtils.A_3rd <> 0 And HSAUtils.B_3rd <> 0 Then
            hdrList.Add("A")
            valList.Add(HSAUtils.A_3rd)    '6/21/17
            hdrList.Add("B")
            valList.Add(HSAUtils.B_3rd)    '6/21/17
        End If


        ' This cast requires every header to be a String, or the conversion throws.
        SysHdrArray = CType(hdrList.ToArray(GetType(System.String)), String())   'this changes it into strings.
        SysArray = valList.ToArray

        ' add any planned stress. (memory in this case)
        TimingParams.CreateLogArray(SysHdrArray, SysArray)
        '8/18/17 switch to custom stress.
        CustomStress.CreateLogArray(SysHdrArray, SysArray) 'this new array added 3/27/13 in order to grab only stress data i need.
        ' syscols is taken last so it counts the array length as left by the two CreateLogArray
        ' calls above.
        syscols = CShort(SysArray.Length)
    End Sub

End Class
