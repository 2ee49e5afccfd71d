Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports System.Text
Imports System.Globalization

<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)>
Public Class Grading
    Const ErrModID As String = "Grading: "

    ''' <summary>
    ''' Occurs before a test will be graded.
    ''' </summary>
    Public Event GradeTestInitiate(ByRef TestObj As TestShell, rsltidx As Short)

    ''' <summary>
    ''' Occurs after the test has been graded.
    ''' </summary>
    Public Event GradeTestTerminate(ByRef TestObj As TestShell, rsltidx As Short)

    ''' <summary>
    ''' Operators as char array
    ''' </summary>
    ''' <remarks>The numeric value of each char = Enum clsGradeDef.Operator - 1</remarks>
    Friend Shared OperArr() As String = New String() {" ", "<", ">", "=", "<>"}

    ''' <summary>
    ''' Fields in grades table
    ''' </summary>
    Private Enum GrdGradesEnum
        Gtest
        GResult
        GStat
        GOPERATOR
        GValue
        gEnable
        gFailCode
    End Enum

    ''' <summary>
    ''' Fields in gradenames table
    ''' </summary>
    Private Enum grdGradeNameEnum
        gnName
        gnPriority
        gnEnable
        gnPassColor
        gnHeads
        gnID
    End Enum

    Public Enum grdResultGradeEnum As Byte
        grName
        grResult
        grStat
        grOper
        grValue
        grGradeName
        grTotalItems
    End Enum


    Private dbPtr As OleDbConnection

    <ComVisible(False)> Friend GradeList As New List(Of clsGradeName)
    Public GradeSets As New clsCollection
    Private lCurGradeSet As String = "_Primary"

    Dim _GradeStringForLogging As String = ""


    Private WithEvents QuasiEvents As QuasiCls


    Public ReadOnly Property GradeNames As clsXarrayShell
        Get
            Dim gn As New clsXarrayShell
            ' Rows are 0-based with one column. An empty GradeList gives an upper bound of -1.
            gn.xReDim(0, CShort(GradeList.Count - 1), 0, 0)
            For dummy As Short = 0 To GradeList.Count - 1
                gn(dummy, 0) = GradeList(dummy).GradeName
            Next

            Return gn
        End Get
    End Property

    Friend Sub ImportTest(ByRef TestID As String, dbFrom As String, ByRef TestSetupFrom As Short, ByRef dbTo As OleDbConnection, ByRef TestSetupTo As Short)
    End Sub

    Public Sub CopyTest(ByRef Source As TestShell, ByRef dest As TestShell)
        Try

            Dim s As Short
            Dim o As Short
            Dim gSet As Short
            Dim grc As clsGradeCriterion

            ' Each set is loaded in turn through the CurGradeSet setter, which restores its
            ' parameters. The criteria are copied and stored, then the original selection is
            ' reloaded.
            Dim sCurSet As String = CurGradeSet

            ' GradeSets is 1-based, with _Primary at position 1.
            For gSet = 1 To GradeSets.Count
                CurGradeSet = CStr(GradeSets.Item(gSet))

                For o = 0 To GradeList.Count - 1
                    ' The For bound is evaluated once, so clones added in this pass are not
                    ' scanned again.
                    For s = 0 To GradeList(o).GradeCriteria.Count - 1
                        grc = GradeList(o).GradeCriteria.Item(s)
                        If grc.TestKey = Source.Key Then
                            Dim newgrc As New clsGradeCriterion
                            newgrc = CType(grc.Clone, clsGradeCriterion)
                            newgrc.TestKey = dest.Key
                            GradeList(o).GradeCriteria.Add(newgrc)
                        End If
                    Next s
                Next o

                StoreParameters()
            Next gSet

            CurGradeSet = sCurSet

        Catch ex As Exception

            modMain.ExceptionHandler("CopyTest", ex, ErrModID)
        End Try
    End Sub

    Friend Function GradeStringforLogging() As String
        Return _GradeStringForLogging
    End Function

    Private Function CreateGradeStringForLogging(ByRef rsParams As OleDbDataReader) As String
        Dim sRes As String

        ' An empty or missing reader gives "None; ". Otherwise each enabled row adds "Test Result
        ' Stat Op Val; ".
        If rsParams Is Nothing OrElse Not rsParams.HasRows Then
            sRes = "None; "
        Else


            Dim row As OleDbDataReader = rsParams
            Dim sTmp As String = ""

            While row.Read
                If CBool(row.Item("Enable")) Then
                    sTmp += CStr(row.Item("Test")) + " " + CStr(row.Item("Result")) + " " + CStr(row.Item("Stat")) + " "
                    sTmp += OperArr(CInt(row.Item("Oper"))) + " " + CStr(row.Item("Val"))
                    If sTmp <> "" Then sTmp += "; "
                End If
            End While
            row = Nothing

            sRes = sTmp

        End If

        Return sRes
    End Function

    'Have to copy the Set without doing Store or Restore Parameters
    'Strange: If you set the LightCurSet without restore, the combo on the form doesn't properly install
    'if you go directly to the frmMain load without loading the Supply Manage form and then the Grading Manage form.
    'the Restore parameters will get the list of different sets and install it into the combo on the Form.
    'If you set it to the CurSetting without the restore - it goes and gets the selected set and sets the parameters
    'to match. But it has  to install the list of set names into the combo FIRST. So this has to be used for load only.
    'This works around the problem of an uninstalled list box.
    Friend Sub SetCurGradeLight(ByRef setname As String)

        ' A name not in GradeSets is ignored, keeping the current set.
        For lGet As Short = 1 To GradeSets.Count
            If setname = GradeSets(lGet) Then
                lCurGradeSet = setname
                Exit For
            End If
        Next

    End Sub

    Public Property CurGradeSet() As String
        Get
            Return lCurGradeSet
        End Get
        Set(value As String)

            ' An unknown name leaves the current set unchanged, but that set is still reloaded.
            SetCurGradeLight(value)

            'Restore the parameters associated with that set name.
            RestoreParameters()
        End Set
    End Property

    'Doesn't correspond to an EV form (but could if there is a need)
    Public ReadOnly Property TestForm() As frmGrading
        Get
            ' The form is recreated once it has been closed and disposed.
            If ofrmGrading Is Nothing OrElse ofrmGrading.IsDisposed Then ofrmGrading = New frmGrading

            TestForm = ofrmGrading
        End Get
    End Property

    Public Sub SetDBase(ByRef DbStr As String)
        Dim dbconBuilder As New System.Data.OleDb.OleDbConnectionStringBuilder

        dbconBuilder.Provider = "Microsoft.ACE.OLEDB.12.0"

        Try

            If DbStr = "" Then
                If dbPtr IsNot Nothing AndAlso dbPtr.State <> ConnectionState.Closed Then
                    dbPtr.Close()
                End If
                dbPtr = Nothing
            Else
                dbPtr = New OleDbConnection
                dbconBuilder.DataSource = DbStr
                dbPtr.ConnectionString = dbconBuilder.ConnectionString

                ' Sets are read first so that the default set is selected before its parameters
                ' are loaded.
                If Not dbPtr Is Nothing Then
                    'List all the different criteria sets.
                    RestoreSets()
                    'Get those parameters for this test.
                    RestoreParameters()
                End If
            End If

        Catch ex As Exception
            modMain.ExceptionHandler(ex.Source & " ", ex, ErrModID)
        End Try


    End Sub
    Public Sub RestoreSets()
        Try
            ' _Primary always comes first, followed by the alternate set names in alphabetical
            ' order. The current set is reset to _Primary unless a row is flagged as default.
            dbPtr.Open()

            'Get the listing of different named ALT grade sets.
            Dim cmdget As New OleDbCommand("SELECT DISTINCT SetName FROM AltGradeNames ORDER BY SetName", dbPtr)
            Dim rs As OleDbDataReader = cmdget.ExecuteReader

            GradeSets = New clsCollection
            GradeSets.Add("_Primary")
            lCurGradeSet = "_Primary"

            While rs.Read

                If rs("SetName") <> "" Then
                    GradeSets.Add(rs("SetName"))
                End If
            End While
            rs.Close()

            ' Now get the current default set
            cmdget.CommandText = "SELECT * FROM AltGradeNames WHERE DefaultSet=-1"
            rs = cmdget.ExecuteReader

            If rs.HasRows Then
                rs.Read()
                lCurGradeSet = CStr(rs("SetName"))
            End If
            rs.Close()

        Catch ex As Exception

            modMain.ExceptionHandler(ex.Source & " ", ex, ErrModID)
        Finally
            If dbPtr.State <> ConnectionState.Closed Then
                dbPtr.Close()
            End If
        End Try
    End Sub

    'Delete all instances of the set by looking for the gradeID's for that setname
    'and then deleting all entries with that same gradeid.
    Public Sub RemoveSet(ByRef setname As String)
        Dim cmdDel As New OleDbCommand("", dbPtr)

        Try
            Dim cmdDel2 As New OleDbCommand("SELECT * FROM AltGradeNames WHERE SetName=?", dbPtr)
            cmdDel2.Parameters.AddWithValue("@SetName", If(setname, ""))
            dbPtr.Open()
            Dim rs As OleDbDataReader = cmdDel2.ExecuteReader

            ' Items are found through their grade names, so the items must be deleted before the
            ' name rows that lead to them.
            If rs.HasRows Then
                While rs.Read
                    cmdDel.CommandText = "DELETE * FROM AltGradeItems WHERE GradeID=" & rs("GradeID")
                    cmdDel.ExecuteNonQuery()
                End While
                rs.Close()

                cmdDel.CommandText = "DELETE * FROM AltGradeNames WHERE SetName=?"
                cmdDel.Parameters.AddWithValue("@SetName", If(setname, ""))
                cmdDel.ExecuteNonQuery()
            Else
                rs.Close()
            End If

        Catch ex As Exception

            modMain.ExceptionHandler(ex.Source & " ", ex, ErrModID)
        Finally
            If dbPtr.State <> ConnectionState.Closed Then
                dbPtr.Close()
            End If
        End Try

    End Sub

    Public Function AddSet(ByRef setname As String) As Boolean
        ' Only fully numeric names are rejected. For example, "12" is refused but "1a" is
        ' accepted.
        If IsNumeric(setname) Then
            RootMsgBox("Must start with alphabetic character", MsgBoxStyle.OkOnly, "Quasi97")
            AddSet = False
            Exit Function
        End If

        For dummy As Short = 1 To GradeSets.Count
            If setname = GradeSets(dummy) Then
                RootMsgBox("You already have a set with such name.", MsgBoxStyle.OkOnly, "Quasi97")
                AddSet = False
                Exit Function
            End If
        Next

        'Add the new setname to the grades...
        lCurGradeSet = setname
        'Must Declare an empty set.
        StoreParameters()
        AddSet = True

    End Function

    'This routine reads from the new alternate grading tables
    Public Sub RestoreParametersNew()

        Dim idx As Short

        Dim testidx As String
        Dim curtest As TestShell
        Dim gcrit As clsGradeCriterion


        Try
            dbPtr.Open()

            'Get all the existant grade sets.
            Dim newGrdCMD As New OleDbCommand("SELECT * FROM AltGradeNames WHERE SetName=? ORDER BY GradePriority", dbPtr)
            newGrdCMD.Parameters.AddWithValue("@SetName", If(lCurGradeSet, ""))
            Dim rs As OleDbDataReader = newGrdCMD.ExecuteReader

            If rs.HasRows Then
                ' The list is cleared only when the set has rows. A set with no grade names keeps
                ' whatever grades were loaded before.
                GradeList.Clear()
                _GradeStringForLogging = ""

                While rs.Read
                    Dim thisName As New clsGradeName
                    thisName.GradeName = CStr(rs.Item("GradeName"))
                    thisName.Priority = CShort(rs.Item("GradePriority"))
                    thisName.Enable = CBool(rs.Item("Enable"))
                    thisName.PassColor = CShort(rs.Item("Color"))
                    thisName.Heads = CStr(rs.Item("Heads"))
                    thisName.GradeSetID = CStr(rs.Item("GradeID"))

                    GradeList.Add(thisName)


                    'Need to get the criteria for this grade now.
                    Dim newitemCMD As New OleDbCommand("SELECT * FROM AltGradeItems WHERE GradeID=" + thisName.GradeSetID + " ORDER BY SortIndex", dbPtr)
                    Dim rsGradeItem As OleDbDataReader = newitemCMD.ExecuteReader

                    thisName.GradeCriteria.Clear()

                    If rsGradeItem.HasRows Then
                        While rsGradeItem.Read
                            idx = CShort(CStr(rsGradeItem.Item("TestSetup")))
                            testidx = CStr(rsGradeItem.Item("Test"))
                            curtest = Quasi.TestObj(testidx, idx)

                            gcrit = New clsGradeCriterion

                            'Name correctly and set value in TestRC the object
                            If Not curtest Is Nothing Then gcrit.TestKey = curtest.Key Else gcrit.TestKey = ""

                            gcrit.Result = CStr(rsGradeItem.Item("Result"))
                            gcrit.Stat = CByte(ResultNet.GetStatColumnIDXbyName(CStr(rsGradeItem.Item("Stat"))))
                            gcrit.gOPERATOR = CByte(rsGradeItem.Item("Oper"))
                            gcrit.cValue = CStr(rsGradeItem.Item("Val"))
                            gcrit.Enable = CBool(rsGradeItem.Item("Enable"))
                            ' FailCode is 64 bits split over two columns. FailCode holds the low
                            ' 48 bits as a number and FailCodeMSB holds the top 16 bits as hex
                            ' text. Example: FailCode 5 with FailCodeMSB "1A" gives
                            ' &H001A000000000005.
                            gcrit.FailCode = CULng(rsGradeItem.Item("FailCode")) Or (ULong.Parse(CStr(rsGradeItem.Item("FailCodeMSB")), NumberStyles.HexNumber) << 48)

                            thisName.GradeCriteria.Add(gcrit)

                        End While
                    End If
                    rsGradeItem.Close()

                    ' The item query is run a second time to build the logging string. This
                    ' happens once per grade name, and each grade's criteria are appended.
                    Dim rsLog As OleDbDataReader = newitemCMD.ExecuteReader
                    _GradeStringForLogging += CreateGradeStringForLogging(rsLog)
                    rsLog.Close()

                End While
            End If
            rs.Close()

        Catch ex As Exception

            modMain.ExceptionHandler("RestoreParametersNew ", ex, ErrModID)
        Finally
            If dbPtr.State <> ConnectionState.Closed Then
                dbPtr.Close()
            End If
        End Try

    End Sub

    'This routine stores to the new alternate grading tables
    Public Sub StoreParametersNew()

        Dim grPnt As Short
        Dim gn As Short
        Dim gc As Short
        Dim gCnt As Short

        Try

            'First, delete all existing instances of this set.
            'Note that the "GradeID" values are UNIQUE across grade Set names.
            'So there need not be any qualifying Set name check to do a delete.
            'Since the gradeID is also what is used to associate with the grades table.
            RemoveSet(lCurGradeSet)

            dbPtr.Open()

            'Go through the gradings.
            'When Insert a new entry - set to a new gradeNumber
            'If find that the gradenumber already exists for this particular set,
            'then simply append the criteria in the set.
            '-----------------------------------------------------------------------------------

            Dim rs As OleDbDataReader
            ' Collects the GradeIDs still used by the other sets. With no rows the ReDim leaves an
            ' empty array, so every candidate ID counts as free.
            Dim gradecmd As New OleDbCommand("SELECT GradeID FROM AltGradeNames ORDER BY GradeID", dbPtr)

            rs = gradecmd.ExecuteReader

            Dim GradeIDList(100) As Short
            Dim idx As Short = 0

            While (rs.Read)
                If idx > UBound(GradeIDList) Then ReDim Preserve GradeIDList(idx + 100)
                GradeIDList(idx) = CShort(rs.Item("GradeID"))
                idx += 1
            End While
            ReDim Preserve GradeIDList(idx - 1)
            rs.Close()

            Dim NewGradeID As Short = -1
            Dim foundmatch As Boolean


            For gCnt = 0 To GradeList.Count - 1
                Dim gr As clsGradeName = GradeList(gCnt)

                ' NewGradeID carries over between grades, so each grade gets the next ID unused by
                ' other sets. Example: with IDs {0,1,3} in use, three grades get 2, 4 and 5.
                Do
                    NewGradeID += 1
                    'Search for GradeID
                    foundmatch = False
                    For grPnt = 0 To UBound(GradeIDList)
                        If GradeIDList(grPnt) = NewGradeID Then foundmatch = True : Exit For
                    Next
                Loop While foundmatch


                ' DefaultSet is written True so that RestoreSets reselects this set on the next
                ' load.
                Dim cmdInstall As New OleDbCommand("INSERT INTO AltGradeNames (SetName,DefaultSet,GradeID,GradeName,GradePriority,Enable,Color,Heads) " & _
                                                   "VALUES (?," & CStr(True) & "," & CStr(CInt(NewGradeID)) & ",?," & _
                                                   CStr(CInt(gr.Priority)) & "," & CStr(gr.Enable) & "," & CStr(CInt(gr.PassColor)) & ",?)", dbPtr)
                cmdInstall.Parameters.AddWithValue("@SetName", If(lCurGradeSet, ""))
                cmdInstall.Parameters.AddWithValue("@GradeName", If(gr.GradeName, ""))
                cmdInstall.Parameters.AddWithValue("@Heads", If(gr.Heads, ""))

                cmdInstall.ExecuteNonQuery()

            Next

            'After have established the proper set of grade names for the grade set then can go
            'back and relable the grades.
            gradecmd.CommandText = "SELECT * FROM AltGradeNames WHERE SetName=? ORDER BY GradePriority"
            gradecmd.Parameters.AddWithValue("@SetName", If(lCurGradeSet, ""))
            rs = gradecmd.ExecuteReader


            ' Rows read back in GradePriority order are paired with GradeList by position.
            ' GradeList must therefore already be in ascending Priority order, as PrioritizeGrades
            ' leaves it.
            If rs.HasRows Then

                For gn = 0 To GradeList.Count - 1

                    rs.Read()
                    Dim gNum As Short = CShort(rs.Item("GradeID"))
                    GradeList(gn).GradeSetID = CStr(CInt(gNum))

                    For gc = 0 To GradeList(gn).GradeCriteria.Count - 1

                        Dim gcrit As clsGradeCriterion = GradeList(gn).GradeCriteria.Item(gc)
                        With gcrit
                            Dim curtest As TestShell
                            ' Criteria whose TestKey gives Nothing from TestListLegacy are left
                            ' out of the stored set.
                            curtest = Quasi.TestListLegacy(.TestKey)

                            If Not curtest Is Nothing Then
                                'Put out the command
                                Dim FC As ULong = .FailCode And CULng(&HFFFFFFFFFFFF)
                                Dim MSB As ULong = .FailCode >> 48

                                Dim cmdInstall As New OleDbCommand("", dbPtr)

                                ' SortIndex is the criterion's position in the list, so
                                ' RestoreParametersNew reads the criteria back in the same order.
                                cmdInstall.CommandText = "INSERT INTO AltGradeItems (GradeID,SortIndex,Test,TestSetup,Result,Stat,Oper,Val,Enable,Failcode,FailCodeMSB) " & _
                                                            "VALUES (" & CStr(CInt(gNum)) & "," & CStr(CInt(gc)) & ",?," & _
                                                            CStr(CInt(curtest.Setup)) & ",?,'" & ResultNet.GetStatColumnNameByIDX(.Stat) & "'," & _
                                                            CStr(.gOPERATOR) & ",?," & CStr(.Enable) & "," & CStr(FC) & ",'" & MSB.ToString("X") & "')"
                                cmdInstall.Parameters.AddWithValue("@Test", If(curtest.TestID, ""))
                                cmdInstall.Parameters.AddWithValue("@Result", If(.Result, ""))
                                cmdInstall.Parameters.AddWithValue("@Val", If(.cValue, ""))
                                cmdInstall.ExecuteNonQuery()

                            End If
                        End With

                    Next

                Next
            End If

        Catch ex As Exception

            modMain.ExceptionHandler("StoreParametersNew ", ex, ErrModID)
        Finally
            If dbPtr.State <> ConnectionState.Closed Then
                dbPtr.Close()
            End If
        End Try

    End Sub


    Public Function GetGradeHeadArrFromStr(<[In]> ByVal GradeHeadStr As String) As DataTable

        Dim ucn As Short
        Dim rtn As New DataTable

        rtn.Columns.Add("Head", GetType(String))
        rtn.Columns.Add("Enable", GetType(Boolean))

        ' Pads to NumberOfHeads + 1 chars with "1". Char 0 becomes the "Static" row and char n
        ' becomes head n-1. Example: two heads and "10" give "101", meaning Static on, head 0 off,
        ' head 1 on.
        While Len(GradeHeadStr) <= SysParams.NumberOfHeads
            GradeHeadStr = GradeHeadStr + "1"
        End While

        ucn = 0

        rtn.Rows.Add("Static", CStr(GradeHeadStr.Chars(ucn)) = "1")

        While ucn < SysParams.NumberOfHeads
            ucn = ucn + 1
            rtn.Rows.Add(CStr(ucn - 1), CStr(GradeHeadStr.Chars(ucn)) = "1")
        End While

        Return rtn

    End Function

    Public Function GetGradeHeadStrFromArr(<[In]> ByRef dt As DataTable) As String

        Dim sb = New StringBuilder

        Dim i, ucn As Short

        For i = 0 To dt.Rows.Count - 1
            If CBool(dt.Rows(i)(1)) Then
                sb.Append("1")
            Else
                sb.Append("0")
            End If
        Next i

        ' After the loop i equals the row count, so the string is padded to 255 chars with "1".
        ' Example: three rows give three flags plus 252 ones.
        For ucn = i To 254
            sb.Append("1")
        Next

        If sb.Length > 0 Then
            Return sb.ToString
        Else
            Return ""
        End If

    End Function


    Public Sub RestoreParameters()

        ' _Primary lives in the Grades table; every other set lives in AltGradeNames and
        ' AltGradeItems.
        If lCurGradeSet <> "_Primary" Then
            RestoreParametersNew()
            Exit Sub
        End If

        Dim crc As Short
        Dim idx As Short
        Dim gCnt As Short

        Dim testidx As String
        Dim curtest As TestShell
        Dim gcrit As clsGradeCriterion

        Try
            dbPtr.Open()

            'Get all the existant grades.
            Dim groupcmd As New OleDbCommand("SELECT DISTINCT GradeNum FROM Grades ORDER BY GradeNum", dbPtr)
            Dim rs As OleDbDataReader = groupcmd.ExecuteReader

            ' The list is cleared before the row check, so an empty Grades table leaves no grades
            ' loaded.
            GradeList.Clear()
            If rs.HasRows Then
                Dim gcmd As New OleDbCommand("", dbPtr)

                crc = 0
                While rs.Read
                    gcmd.CommandText = "SELECT * FROM GRADES WHERE GradeNum=" & rs.Item(0) & " ORDER BY SortIndex"
                    Dim GradeCrit As OleDbDataReader = gcmd.ExecuteReader
                    GradeCrit.Read()

                    Dim NewGradeName As New clsGradeName
                    With NewGradeName
                        ' In the Grades table the GradeID column holds the grade name and GradeNum
                        ' holds the priority. StoreParameters writes them the same way.
                        .GradeName = CStr(GradeCrit("GradeID"))
                        .Priority = CShort(GradeCrit.Item("GradeNum"))
                        .Enable = CBool(GradeCrit("GradeEnable"))
                        .PassColor = CShort(GradeCrit("GradeColor"))
                        .Heads = CStr(GradeCrit("Heads"))
                        GradeList.Add(NewGradeName)
                    End With
                    crc += 1
                    GradeCrit.Close()

                End While

                For gCnt = 0 To GradeList.Count - 1
                    ' GradeNum is the grade's priority, so Priority is reused here as the key to
                    ' fetch that grade's criteria.
                    gcmd.CommandText = "SELECT * FROM GRADES WHERE GradeNum=" & CStr(CInt(GradeList(gCnt).Priority)) & " ORDER BY SortIndex"
                    Dim GradeCrit = gcmd.ExecuteReader
                    crc = 0
                    While GradeCrit.Read
                        idx = CShort(GradeCrit("TestSetup"))
                        testidx = CStr(GradeCrit("Test"))
                        curtest = Quasi.TestObj(testidx, idx)

                        gcrit = New clsGradeCriterion
                        With gcrit
                            'Name correctly and set value in TestRC the object
                            If Not curtest Is Nothing Then .TestKey = curtest.Key
                            .Result = CStr(GradeCrit.Item("Result"))
                            .Stat = CByte(ResultNet.GetStatColumnIDXbyName(CStr(GradeCrit("Stat"))))
                            .gOPERATOR = CByte(GradeCrit.Item("Oper"))
                            .cValue = CStr(GradeCrit.Item("Val"))
                            .Enable = CBool(GradeCrit.Item("Enable"))
                            .FailCode = CULng(GradeCrit("FailCode")) Or (ULong.Parse(CStr(GradeCrit("FailCodeMSB")), NumberStyles.HexNumber) << 48)

                            GradeList(gCnt).GradeCriteria.Add(gcrit)
                        End With
                        crc = crc + 1
                    End While
                    GradeCrit.Close()
                Next gCnt

                ' Restores ascending priority order, which grading and StoreParametersNew depend
                ' on.
                Call PrioritizeGrades()

                gcmd.CommandText = "SELECT * FROM GRADES ORDER BY SortIndex"
                _GradeStringForLogging = CreateGradeStringForLogging(gcmd.ExecuteReader)
            End If

        Catch ex As Exception

            modMain.ExceptionHandler(ex.Source & " ", ex, ErrModID)
        Finally
            If dbPtr.State <> ConnectionState.Closed Then
                dbPtr.Close()
            End If
        End Try


    End Sub

    Public Sub StoreParameters()

        Dim gs As Short
        Dim st As Short

        Dim FC As ULong
        Dim MSBfc As ULong

        Try
            dbPtr.Open()
            'ReUse Group command to clear all existant grade default settings.
            Dim groupcmd As New OleDbCommand("UPDATE AltGradeNames SET DefaultSet=false", dbPtr)
            groupcmd.ExecuteNonQuery()
            ' The connection is closed here because StoreParametersNew and RemoveSet open it
            ' themselves. Opening an already open OleDbConnection throws.
            dbPtr.Close()


            If lCurGradeSet <> "_Primary" Then
                StoreParametersNew()
                Exit Sub
            End If


            Dim cmdget As New OleDbCommand("SELECT * FROM GRADES", dbPtr)
            dbPtr.Open()
            Dim rs As OleDbDataReader = cmdget.ExecuteReader
            Dim cmddel As New OleDbCommand("DELETE * FROM Grades", dbPtr)
            ' All Grades rows are rewritten from GradeList. Criteria with an empty TestKey, or
            ' whose test TestListLegacy gives Nothing for, are not written back.
            cmddel.ExecuteNonQuery()

            For gs = 0 To GradeList.Count - 1
                For st = 0 To GradeList(gs).GradeCriteria.Count - 1

                    Dim gradeItem As clsGradeCriterion = GradeList(gs).GradeCriteria.Item(st)
                    With gradeItem

                        If .TestKey <> "" Then
                            Dim curtest As TestShell = Quasi.TestListLegacy(.TestKey)
                            If Not curtest Is Nothing Then
                                Dim sbfc As New StringBuilder


                                Dim cmdInstall As New OleDbCommand("", dbPtr)

                                sbfc.Clear()
                                sbfc.Append("INSERT INTO Grades (Test,TestSetup,Result,Stat,Oper,Val,Enable,GradeID,GradeNum,GradeEnable,GradeColor,Heads,SortIndex,FailCode,FailCodeMSB) VALUES ")
                                ' Uses the same 48/16 split as the alternate tables.
                                ' RestoreParameters rejoins it with a shift of 48.
                                FC = .FailCode And CULng(&HFFFFFFFFFFFF)
                                MSBfc = .FailCode >> 48
                                sbfc.Append("(?, " & CStr(CInt(curtest.Setup)) & ", ?, '" & ResultNet.GetStatColumnNameByIDX(.Stat) & "'," & CStr(.gOPERATOR) & ", ?," & CStr(.Enable) & ", ?,'" & CStr(CInt(GradeList(gs).Priority)) & "'," & CStr(GradeList(gs).Enable) & "," & CStr(CInt(GradeList(gs).PassColor)) & ",?," & CStr(CInt(st)) & "," & CStr(FC) & ",'" & MSBfc.ToString("X") & "')")
                                cmdInstall.CommandText = sbfc.ToString
                                cmdInstall.Parameters.AddWithValue("@Test", If(curtest.TestID, ""))
                                cmdInstall.Parameters.AddWithValue("@Result", If(.Result, ""))
                                cmdInstall.Parameters.AddWithValue("@Val", If(.cValue, ""))
                                cmdInstall.Parameters.AddWithValue("@GradeID", If(GradeList(gs).GradeName, ""))
                                cmdInstall.Parameters.AddWithValue("@Heads", If(GradeList(gs).Heads, ""))
                                cmdInstall.ExecuteNonQuery()
                            End If
                        End If
                    End With

                Next
            Next gs

        Catch ex As Exception

            modMain.ExceptionHandler(ex.Source & " ", ex, ErrModID)
        Finally
            If dbPtr.State <> ConnectionState.Closed Then
                dbPtr.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' gets the grade of the test evaluated against criterions configured
    ''' </summary>
    ''' <param name="test">class instance inheriting from class TestSeqTRC and in concreto inside manager
    ''' has to be casted explicitely otherwise will result in compile time error as the 'object' is compared
    ''' vs TCL-VBA version where casting is made emplicitely and compares entity effectivity, something we shouldn't
    ''' consider
    ''' </param>
    Public Sub GradeTest(ByRef test As Object, rsltidx As Short)
        'grade factors (number of grades)
        Dim grdnr As Short
        'criterion index for actual grade
        Dim crcindx As Short
        Dim resindx As Short
        Dim status As Short
        Dim failedList As String = ""
        Dim passedList As String = ""
        Dim JustGr As String = ""

        Dim dbltempStat As Object
        Dim dblCriterion As Object
        Dim Failed As Boolean
        Dim grdrow As Integer

        Dim usropr As String = ""

        Dim QSubT As TestShell

        Dim TheTest As TestShell

        Try

            'Retreive the setup information.
            Dim setup As Short
            ' Setup is read late-bound. An object without a usable Setup is looked up with setup
            ' -1.
            Try
                setup = CType(test.Setup, Short)
            Catch ex As Exception
                setup = -1
            End Try

            ' Checks if Test is defined
            TheTest = Quasi.TestObj(test.TestID, setup)

            If TheTest Is Nothing Then Throw New Exception(CStr(test.testid & " not registered"))


            RaiseEvent GradeTestInitiate(TheTest, rsltidx)
            If ProcessEventLogging Then LogProcessEvent("GradeTest", "-", "TEST:" & test.TestID, "RESULT:" + CStr(rsltidx))

            Dim mRes As Result = test.colResults(rsltidx)
            ' PASSLIST and FAILLIST are 1-based here, so the first item is removed repeatedly
            ' until each list is empty.
            While mRes.PASSLIST.Count > 0
                mRes.PASSLIST.Remove(1)
            End While
            While mRes.FAILLIST.Count > 0
                mRes.FAILLIST.Remove(1)
            End While

            'Test if grading is enabled - if not return back empty handed.
            '----------------------------------------------------------------
            If Not OptParams.Grading Then
                mRes.GradeID = "N/A"
                RaiseEvent GradeTestTerminate(TheTest, rsltidx)
                Exit Sub
            End If

            ' Empties the grade table while keeping its six columns (0 to 5).
            mRes.Grades.ReDim(0, -1, 0, 5)

            'Clear out all Failcodes that might have existed.
            mRes.FailCode = 0

            PrioritizeGrades()


            mRes.GradeID = "Passed"
            Failed = False
            'Get idex corresponding to the production test
            QSubT = Quasi.TestObj("Production", 1)
            If Not QSubT Is Nothing Then usropr = QSubT.Key

            ' Automation stays False unless there is no current test or the current test is a
            ' clsTestSeqNET sequence.
            Dim Automation As Boolean
            If gModMain.CurTestNet Is Nothing Then
                Automation = True
            ElseIf TypeOf gModMain.CurTestNet Is clsTestSeqNET Then
                Automation = True
            End If

            'quash through each of the possible grade levels
            For grdnr = 0 To GradeList.Count - 1

                Failed = False
                If GradeList(grdnr).Enable Then
                    With GradeList.Item(grdnr)

                        'Assure heads string is long enough
                        Do While Len(.Heads) < 255
                            .Heads = .Heads & "1"
                        Loop

                        Dim grt As clsGradeCriterion
                        ' Char 0 of Heads is the static flag, so head n is tested at char n+1. A
                        ' "0" there skips every criterion, Failed stays False, and the grade
                        ' counts as passed for this head. Heads at index 255 and above are always
                        ' graded.
                        If Quasi.CurrentHead + 1 > 255 OrElse (myCDbl(GradeList(grdnr).Heads.Chars(Quasi.CurrentHead + 1)) <> 0) Then

                            For crcindx = 0 To GradeList(grdnr).GradeCriteria.Count - 1
                                grt = GradeList(grdnr).GradeCriteria.Item(crcindx)
                                If TheTest.Key = grt.TestKey And grt.Enable Then

                                    ' Results of the Production test carry the test ID in their
                                    ' name, for example "Gain - MyTest".
                                    If grt.TestKey = usropr Then
                                        JustGr = grt.Result + " - " + TheTest.TestID
                                    Else
                                        JustGr = grt.Result
                                    End If

                                    For resindx = 0 To mRes.Results.UpperBound(1)

                                        If mRes.Results.Value(resindx, 0) = JustGr Then
                                            status = 0
                                            If IsNumeric(mRes.Results.Value(resindx, grt.Stat)) Then
                                                dbltempStat = myCDbl(CStr(mRes.Results.Value(resindx, grt.Stat)))
                                                dblCriterion = myCDbl(grt.cValue)
                                            Else
                                                dbltempStat = mRes.Results.Value(resindx, grt.Stat)
                                                dblCriterion = grt.cValue
                                            End If

                                            Select Case grt.gOPERATOR
                                                Case gOPERATION.goGreaterThan  ' >
                                                    If dbltempStat > dblCriterion Then status = -1
                                                Case gOPERATION.goSmallerThan  ' <
                                                    If dbltempStat < dblCriterion Then status = -1
                                                Case gOPERATION.goEqual  ' =
                                                    If dbltempStat = dblCriterion Then status = -1
                                                Case gOPERATION.goNotEqual  ' <>
                                                    If dbltempStat <> dblCriterion Then status = -1
                                            End Select

                                            ' A criterion describes the failing condition, so
                                            ' status -1 means a failure. Example: Oper ">" with
                                            ' Val 5 fails a result of 6.
                                            If status Then       ' Value out of Boundaries

                                                Failed = True

                                                ' Grades starts with an upper bound of -1, so the
                                                ' first failure lands in row 0. The six columns
                                                ' follow grdResultGradeEnum up to grGradeName.
                                                grdrow = CInt(mRes.Grades.UpperBound(1) + 1)
                                                mRes.Grades.ReDim(0, grdrow, 0, 5)
                                                mRes.Grades.value(grdrow, grdResultGradeEnum.grName) = mRes.Results.Value(resindx, 0)
                                                mRes.Grades.value(grdrow, grdResultGradeEnum.grResult) = mRes.Results.Value(resindx, grt.Stat)
                                                mRes.Grades.value(grdrow, grdResultGradeEnum.grStat) = ResultNet.GetStatColumnNameByIDX(grt.Stat)
                                                mRes.Grades.value(grdrow, grdResultGradeEnum.grOper) = OperArr(grt.gOPERATOR)
                                                mRes.Grades.value(grdrow, grdResultGradeEnum.grValue) = grt.cValue
                                                mRes.Grades.value(grdrow, grdResultGradeEnum.grGradeName) = GradeList(grdnr).GradeName

                                                ' Fail codes are ORed over every failing criterion
                                                ' of every graded grade, so the result carries all
                                                ' failure bits at once.
                                                mRes.FailCode = CULng(mRes.FailCode) Or grt.FailCode

                                            End If

                                        End If

                                    Next ' next resindx

                                End If 'If TheTestkey = grt.TestKey And grt.cEnable
                            Next ' Next crcindx
                        End If ' IF CurHead < 255

                        ' Without automation, the first grade in priority order that passes ends
                        ' grading and names the result. Earlier failures only leave "Failed"
                        ' behind. With automation every enabled grade is evaluated and listed.
                        If Failed = False Then
                            mRes.PASSLIST.Add(grdnr)
                            If Not Automation Then
                                mRes.GradeID = "Passed " + GradeList(grdnr).GradeName
                                Exit For
                            Else
                                passedList += GradeList(grdnr).GradeName + ";"
                            End If


                        Else
                            mRes.FAILLIST.Add(grdnr)
                            If Not Automation Then
                                mRes.GradeID = "Failed"
                            Else
                                failedList += GradeList(grdnr).GradeName + ";"
                            End If
                        End If
                    End With

                End If
            Next grdnr
            If passedList = "" Then
                passedList = "NONE"
            End If
            If failedList = "" Then
                failedList = "NONE"
            End If
            If Automation Then
                mRes.GradeID = "Failed: " + failedList + " Passed: " + passedList
            End If

            RaiseEvent GradeTestTerminate(TheTest, rsltidx)

        Catch ex As Exception
            modMain.ExceptionHandler("GradeTest ", ex, ErrModID)
        End Try
    End Sub


    ''' <summary>
    ''' gets the grade of the test evaluated against criterions configured
    ''' </summary>
    ''' <param name="test">class instance inheriting from class TestSeqTRC and in concreto inside manager
    ''' has to be casted explicitely otherwise will result in compile time error as the 'object' is compared
    ''' vs TCL-VBA version where casting is made emplicitely and compares entity effectivity, something we shouldn't
    ''' consider
    ''' </param>
    <Obsolete("use GradeTestNET2")>
    Public Sub GradeTestNet(ByRef test As clsQSTTestNET, rsltidx As Short)
        GradeTestNet2(test, rsltidx)
    End Sub

    ''' <summary>
    ''' gets the grade of the test evaluated against criterions configured
    ''' </summary>
    ''' <param name="test">class instance inheriting from class TestSeqTRC and in concreto inside manager
    ''' has to be casted explicitely otherwise will result in compile time error as the 'object' is compared
    ''' vs TCL-VBA version where casting is made emplicitely and compares entity effectivity, something we shouldn't
    ''' consider
    ''' </param>
    Public Sub GradeTestNet2(test As clsQSTTestNET, rsltidx As Short)
        Dim precriteria As String = ""
        Dim passedList As String = ""
        Dim failedList As String = ""

        Try

            ' A test without a key is not graded, and neither event is raised.
            If test.Key = "" Then Exit Sub

            ' Retreive the test object from the key
            Dim TheTest As TestShell = Quasi.TestListLegacy(test.Key)

            RaiseEvent GradeTestInitiate(TheTest, rsltidx)
            If ProcessEventLogging Then LogProcessEvent("GradeTest", "-", "TEST:" + test.TestID, "RESULT:" + CStr(rsltidx))

            Dim mRes As ResultNet = test.colResults(rsltidx)
            mRes.PASSLIST.Clear()
            mRes.FAILLIST.Clear()

            'Test if grading is enabled - if not return back empty handed.
            '----------------------------------------------------------------
            If Not OptParams.Grading Then
                mRes.Grade = "N/A"
                RaiseEvent GradeTestTerminate(TheTest, rsltidx)
                Exit Sub
            End If

            ' Retreive the setup information.
            Dim setup As Short = test.Setup

            '  Just clear the table out.
            mRes.Grades.Clear()

            'Clear out all Failcodes that might have existed.
            mRes.FailCode = 0UL

            'Start grading - rsltidx is an answer defined elsewhere.
            mRes.Grade = "Passed"


            Dim Failed As Boolean = False

            ' Get Handle of the production test if it exist
            Dim usropr As String = ""
            Dim QSubT As TestShell = Quasi.TestObj("Production", 1)
            If Not QSubT Is Nothing Then usropr = QSubT.Key

            Dim jcr As String
            Dim Automation As Boolean
            If gModMain.CurTestNet Is Nothing Then
                Automation = True
            ElseIf TypeOf gModMain.CurTestNet Is clsTestSeqNET Then
                Automation = True
            End If

            'quash through each of the possible grade levels
            For grdnr As Short = 0 To GradeList.Count - 1

                Failed = False
                If GradeList(grdnr).Enable Then
                    With GradeList.Item(grdnr)

                        'Assure heads string is long enough
                        Do While Len(.Heads) < 255
                            .Heads = .Heads & "1"
                        Loop

                        If Quasi.CurrentHead + 1 > 255 OrElse (myCDbl(GradeList(grdnr).Heads.Chars(Quasi.CurrentHead + 1)) <> 0) Then

                            precriteria = test.Key
                            ' FindAll keeps list order, so criteria are checked in SortIndex
                            ' order.
                            Dim SortedList = GradeList(grdnr).GradeCriteria.FindAll(Function(o) o.Enable And o.TestKey = precriteria)

                            For Each crit In SortedList

                                If crit.TestKey = usropr Then
                                    jcr = crit.Result + " - " + test.TestID
                                Else
                                    jcr = crit.Result
                                End If

                                ' Matches the result rows whose Name column equals the expected
                                ' result name.
                                For Each rw As DataRow In mRes.Results.Select("Name='" + jcr.Replace("'", "''") + "'")
                                    Dim status = 0

                                    If IsNumeric(rw(crit.Stat)) Then

                                        status = If(ItemFailedNumeric(CDbl(rw(crit.Stat)), crit), -1, 0)
                                    Else

                                        status = ItemFailedString(CStr(rw(crit.Stat)), crit)
                                    End If

                                    If status Then       ' Value out of Boundaries
                                        Failed = True
                                        Dim rg As New TestGradeType(
                                        CStr(rw(0)),
                                        CStr(rw(crit.Stat)),
                                        ResultNet.GetStatColumnNameByIDX(crit.Stat),
                                        OperArr(crit.gOPERATOR),
                                        crit.cValue,
                                        GradeList(grdnr).GradeName
                                        )
                                        mRes.Grades.Add(rg)

                                        mRes.FailCode = mRes.FailCode Or crit.FailCode

                                    End If
                                Next
                            Next
                        End If
                    End With

                    If Failed = False Then
                        mRes.PASSLIST.Add(grdnr)
                        If Not Automation Then
                            'Exit here - to prevent any lower grades from writing over the first pass part
                            'that was found.
                            mRes.Grade = "Passed " + GradeList(grdnr).GradeName
                            Exit For
                        Else
                            passedList += GradeList(grdnr).GradeName + ";"
                        End If


                    Else
                        mRes.FAILLIST.Add(grdnr)
                        If Not Automation Then
                            mRes.Grade = "Failed"
                        Else
                            failedList += GradeList(grdnr).GradeName + ";"
                        End If
                    End If
                End If
            Next

            If passedList = "" Then
                passedList = "NONE"
            End If
            If failedList = "" Then
                failedList = "NONE"
            End If
            If Automation Then
                mRes.Grade = "Failed: " + failedList + " Passed: " + passedList
            End If

            RaiseEvent GradeTestTerminate(TheTest, rsltidx)

        Catch ex As Exception
            modMain.ExceptionHandler("GradeTestNet ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Returns -1 or 0 rather than Boolean so the value can go straight into status. The
    ''' comparisons are string comparisons, not numeric ones.
    ''' </summary>
    Private Function ItemFailedString(ByVal compResult As String, ByVal grc As clsGradeCriterion) As Short
        'Function determines whether the value is Passed, Failed or inconclusive

        Dim value2 As String = grc.cValue

        Select Case grc.gOPERATOR
            Case gOPERATION.goGreaterThan  ' >
                If compResult > value2 Then Return -1
            Case gOPERATION.goSmallerThan  ' <
                If compResult < value2 Then Return -1
            Case gOPERATION.goEqual  ' =
                If compResult = value2 Then Return -1
            Case gOPERATION.goNotEqual  ' <>
                If compResult <> value2 Then Return -1
        End Select

        Return 0
    End Function

    ''' <summary>
    ''' Handles numeric results only. cValue must parse as a Double.
    ''' </summary>
    Private Function ItemFailedNumeric(ByVal compResult As Double, ByVal grc As clsGradeCriterion) As Boolean
        'Function determines whether the value is Passed, Failed or inconclusive

        Dim value2 As Double = Double.Parse(grc.cValue)

        Select Case grc.gOPERATOR
            Case gOPERATION.goGreaterThan  ' >
                If compResult > value2 Then Return True
            Case gOPERATION.goSmallerThan  ' <
                If compResult < value2 Then Return True
            Case gOPERATION.goEqual  ' =
                If compResult = value2 Then Return True
            Case gOPERATION.goNotEqual  ' <>
                If compResult <> value2 Then Return True
        End Select

        Return False
    End Function



    Public Sub PrioritizeGrades()

        ' Zero or one grade needs no ordering.
        If GradeList.Count <= 1 Then Exit Sub

        Try

            ' List.Sort is not stable, so grades sharing a priority may change relative order
            ' between sorts.
            GradeList.Sort(Function(a, b) a.Priority.CompareTo(b.Priority))

        Catch ex As Exception
            modMain.ExceptionHandler(ex.Source & " ", ex, ErrModID)

        End Try

    End Sub


    Public Sub New()
        'This sub is used to reinitialize the current VR values to an empty set (just enough to store the grade values).
        '----------------------------------------------------------------------------------------------------------------------

        GradeList.Clear()

        ' Hooks the test update and pending-action events so criteria follow test removals and
        ' substitutions.
        QuasiEvents = Quasi

        lCurGradeSet = "_Primary"

    End Sub

    ''' <summary>
    ''' Runs when a test is removed or substituted. ModulesAffected and SubTestCol are parallel by
    ''' index, and the "GRADING" entry is consumed from both. An empty teststr means remove;
    ''' otherwise matching criteria take teststr as their new TestKey.
    ''' </summary>
    Private Sub QuasiEvents_QuasiTestsUpdated(TestKeyRemoving As String, ByRef ModulesAffected As Object, ByRef SubTestCol As Object) Handles QuasiEvents.QuasiTestsUpdated

        Dim idx As Short
        Dim gidx As Short
        Dim teststr As String = ""
        Dim testsetid As String
        Dim testsetip As Short
        Dim gradeaffected As Boolean = False

        For idx = 1 To ModulesAffected.Count
            If ModulesAffected.Item(idx) = "GRADING" Then
                teststr = SubTestCol.Item(idx)
                ModulesAffected.Remove(idx)
                SubTestCol.Remove(idx)
                'We may have a new Key (the new substitution test) - test if it is Nothing?
                If TestKeyRemoving = "" Then
                    Exit For
                End If

                Dim crit As clsGradeCriterion
                If teststr = "" Then
                    crit = Nothing
                Else
                    crit = New clsGradeCriterion
                    crit.TestKey = teststr
                End If


                'Search out all instances of CriterionTest and remove them.
                '----------------------------------------------------------

                For gidx = 0 To GradeList.Count - 1
                    gradeaffected = gradeaffected Or ADOUtils.RemoveOrSubAllMatching(Of clsGradeCriterion)(
                                                                GradeList.Item(gidx).GradeCriteria,
                                                                Function(o) o.TestKey = TestKeyRemoving,
                                                                Sub(a, b) a.TestKey = b.TestKey, crit)

                Next

                ' When no loaded criterion referenced the test, the store is skipped but the
                ' AltGradeItems update still runs.
                ' The loaded set is stored first. The AltGradeItems statement below then covers
                ' the alternate sets that are not loaded, matching rows by TestID and Setup rather
                ' than by key.
                If gradeaffected Then
                    StoreParameters()
                End If

                testsetid = QuasiEvents.TestListLegacy(TestKeyRemoving).TestID
                testsetip = QuasiEvents.TestListLegacy(TestKeyRemoving).Setup

                Try

                    dbPtr.Open()

                    If teststr = "" Then
                        ' If a new expression has not been given then
                        ' remove the test from all the grades
                        Dim cmdDel As New OleDbCommand("DELETE * FROM AltGradeItems WHERE Test=? AND TestSetup=" & CStr(testsetip), dbPtr)
                        cmdDel.Parameters.AddWithValue("@Test", If(testsetid, ""))
                        cmdDel.ExecuteNonQuery()
                    Else
                        ' If a new expression has been given then
                        ' update the test name in all the grades
                        Dim newtestid As String
                        Dim newtestip As Integer

                        newtestid = QuasiEvents.TestListLegacy(teststr).TestID
                        newtestip = QuasiEvents.TestListLegacy(teststr).Setup

                        Dim cmdDel As New OleDbCommand("UPDATE AltGradeItems SET Test=?, TestSetup=" & CStr(newtestip) & " WHERE Test=? AND TestSetup=" & CStr(testsetip), dbPtr)
                        cmdDel.Parameters.AddWithValue("@NewTest", If(newtestid, ""))
                        cmdDel.Parameters.AddWithValue("@Test", If(testsetid, ""))
                        cmdDel.ExecuteNonQuery()
                    End If

                Catch ex As Exception

                    modMain.ExceptionHandler(ex.Source & " ", ex, ErrModID)
                Finally
                    If dbPtr.State <> ConnectionState.Closed Then
                        dbPtr.Close()
                    End If
                End Try
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds "GRADING" at most once. An in-memory match exits immediately; otherwise any
    ''' alternate-set item on the same TestID and Setup counts.
    ''' </summary>
    Private Sub QuasiEvents_TestActionPending(TestKey As String, ByRef ModulesAffected As Object) Handles QuasiEvents.TestActionPending

        Dim crcindx As Short
        Dim gidx As Short
        Dim testsetid As String
        Dim testsetip As Short

        testsetid = Quasi.TestListLegacy(TestKey).TestID
        testsetip = Quasi.TestListLegacy(TestKey).Setup

        'Test that the key is found in the GradeList, else check database
        '-----------------------------------------------------------------
        For gidx = 0 To GradeList.Count - 1
            For crcindx = 0 To GradeList.Item(gidx).GradeCriteria.Count - 1
                If GradeList.Item(gidx).GradeCriteria.Item(crcindx).TestKey = TestKey Then ModulesAffected.Add("GRADING") : Exit Sub
            Next
        Next

        If Not dbPtr Is Nothing Then

            Try
                dbPtr.Open()

                Dim rs As OleDbDataReader
                Dim cmdRead As New OleDbCommand("SELECT * FROM AltGradeItems WHERE Test=? AND TestSetup=" & CStr(testsetip), dbPtr)
                cmdRead.Parameters.AddWithValue("@Test", If(testsetid, ""))
                rs = cmdRead.ExecuteReader

                If rs.HasRows Then
                    ModulesAffected.Add("GRADING")
                End If

            Catch ex As Exception

                modMain.ExceptionHandler(ex.Source & " ", ex, ErrModID)
            Finally
                If dbPtr.State <> ConnectionState.Closed Then
                    dbPtr.Close()
                End If
            End Try
        End If

    End Sub


End Class
