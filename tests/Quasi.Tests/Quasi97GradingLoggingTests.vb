Imports System.Data.OleDb
Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Grading and logging of a test's results as the program does them after a run: grades restored
''' from the setup, the first passing grade given to the result, an alternative grade set chosen in
''' its place, and the results written to the log file opened under File.
''' </summary>
<Collection("Quasi")>
Public Class Quasi97GradingLoggingTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
        Quasi97TestsTests.ShowScreens(F)
    End Sub

    ''' <summary>A System_Set test whose Read Bias CH0 result is 50, selected as the current test.</summary>
    Private Function SystemSet() As Quasi97.clsAlterSystem
        Dim t = CType(F.AddTest("System_Set"), Quasi97.clsAlterSystem)
        t.DefaultReadBiasCh1 = 50
        t.StoreParameters()
        F.Qst.GetMainModNew.CurTestNet = t
        Return t
    End Function

    ''' <summary>
    ''' Two grades on Transverse's Bias Current (0 with no tester) as frmGrading stores them in the
    ''' setup: "Good" fails below 1, "Fair" fails above 1; the result passes Fair.
    ''' </summary>
    <Fact>
    Public Sub Grades_FirstPassingGradeAndAlternativeSet()
        Dim t = CType(F.AddTest("Transverse"), Quasi97.TransferFunctionTest)
        t.SweepFrom = -10
        t.SweepTo = 10
        F.Qst.GetMainModNew.CurTestNet = t
        Using c As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & F.Qst.QuasiParameters.SetupTmpFileName)
            c.Open()
            For Each g In {({"Good", "1", "1"}), ({"Fair", "2", "2"})}
                Using cmd As New OleDbCommand("INSERT INTO Grades (Test,TestSetup,Result,Stat,Oper,Val,Enable,GradeID,GradeNum,GradeEnable,GradeColor,Heads,SortIndex) VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)", c)
                    For Each v In New Object() {t.TestID, CInt(t.Setup), "Bias Current (mA)", "Avg.", CInt(g(2)), "1", True, g(0), CInt(g(1)), True, 2, "", 0}
                        cmd.Parameters.AddWithValue("@p", v)
                    Next
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Dim grading = F.Qst.GradingParameters
        grading.RestoreParameters()
        Assert.Equal({"Good", "Fair"}, Enumerable.Range(0, grading.GradeNames.Upperbound(1) + 1).Select(Function(i) CStr(grading.GradeNames(i, 0))))
        F.Qst.OptionsParameters.Grading = True
        Try
            Quasi97.TestShell.RunTestNET(t)
            Quasi97TestsTests.AssertNoErrors(F)
            Assert.Equal("Passed Fair", t.colResults(0).Grade)

            ' An alternative set starts as a copy of the current one; in it Good fails only below -1.
            Assert.True(grading.AddSet("Alt"))
            grading.RestoreSets()
            Assert.Equal({"_Primary", "Alt"}, grading.GradeSets.Cast(Of String))
            Using c As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & F.Qst.QuasiParameters.SetupTmpFileName)
                c.Open()
                Using cmd As New OleDbCommand("UPDATE AltGradeItems SET Val=? WHERE Oper=?", c)
                    cmd.Parameters.AddWithValue("@Val", "-1")
                    cmd.Parameters.AddWithValue("@Oper", 1)
                    Assert.Equal(1, cmd.ExecuteNonQuery())
                End Using
            End Using
            grading.CurGradeSet = "Alt"
            Quasi97.TestShell.RunTestNET(t)
            Assert.Equal("Passed Good", t.colResults(0).Grade)

            grading.CurGradeSet = "_Primary"
            grading.RemoveSet("Alt")
            Quasi97.TestShell.RunTestNET(t)
            Assert.Equal("Passed Fair", t.colResults(0).Grade)
        Finally
            F.Qst.OptionsParameters.Grading = False
        End Try
    End Sub

    ''' <summary>
    ''' Opens a log of the type and extension as File > Open Log does, runs the test Runs times and closes
    ''' the log; returns the log's name.
    ''' </summary>
    Private Function LogRuns(ByVal t As Quasi97.clsQSTTestNET, ByVal type As Quasi97.LogTypes, ByVal extension As String, ByVal Runs As Integer) As String
        Dim name = Path.Combine(Path.GetTempPath(), "qlog-" & Guid.NewGuid.ToString("N"))
        Dim opt = F.Qst.OptionsParameters
        Dim saved = (opt.LogFileType, opt.LogFileExtension, opt.LogStatistics)
        opt.LogFileType = type
        opt.LogFileExtension = extension
        opt.LogStatistics = True
        Try
            Assert.Equal(name, F.Qst.QuasiParameters.OpenLogFile(name))
            For i = 1 To Runs
                Quasi97.TestShell.RunTestNET(t)
            Next
            Quasi97TestsTests.AssertNoErrors(F)
        Finally
            F.Qst.QuasiParameters.CloseLogFile()
            opt.LogFileType = saved.Item1
            opt.LogFileExtension = saved.Item2
            opt.LogStatistics = saved.Item3
        End Try
        Return name
    End Function

    ''' <summary>A comma-separated log opened as File > Open Log does takes the test's run.</summary>
    <Fact>
    Public Sub LogFile_TakesTheRun()
        Dim t = SystemSet()
        Dim name = LogRuns(t, Quasi97.LogTypes.LVF, "csv", 1)     ' comma separated text
        ' One file per part ID and test: name.PartID.Test.csv
        Dim logged = Directory.GetFiles(Path.GetDirectoryName(name), Path.GetFileName(name) & ".*.csv").Single
        Dim text = File.ReadAllText(logged)
        File.Delete(logged)
        ' The system block, then the test's line with the run's data reference.
        Assert.StartsWith(",Part ID,", text)
        Assert.Contains("," & t.TestID & "." & t.UserName & ",", text)
        Assert.Contains("," & t.colResults(0).DataReference & ",", text)
    End Sub

    ''' <summary>A workbook log (type XLSX) takes every run: two runs, two records of the test.</summary>
    <Fact>
    Public Sub WorkbookLog_TakesEveryRun()
        Dim t = SystemSet()
        Dim name = LogRuns(t, Quasi97.LogTypes.XLSX, "xlsx", 2)
        Dim text = File.ReadAllText(name & ".xlsx")
        File.Delete(name & ".xlsx")
        Assert.Equal(2, System.Text.RegularExpressions.Regex.Matches(text, ">" & t.TestID & "\." & t.UserName & "<").Count)
    End Sub

    ''' <summary>A grade set is stored again while the other sets hold more than 101 grade names.</summary>
    <Fact>
    Public Sub Grades_SetStoredAmongManyGradeNames()
        Dim grading = F.Qst.GradingParameters
        Using c As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & F.Qst.QuasiParameters.SetupTmpFileName)
            c.Open()
            For i = 0 To 102
                Using cmd As New OleDbCommand("INSERT INTO AltGradeNames (SetName,DefaultSet,GradeID,GradeName,GradePriority,Enable,Color,Heads) VALUES (?,?,?,?,?,?,?,?)", c)
                    For Each v In New Object() {If(i = 0, "Big", "Many"), False, 1000 + i, "G" & i, i, True, 2, ""}
                        cmd.Parameters.AddWithValue("@p", v)
                    Next
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Try
            grading.RestoreSets()
            grading.CurGradeSet = "Big"
            grading.StoreParameters()
            Quasi97TestsTests.AssertNoErrors(F)
            grading.CurGradeSet = "Big"
            Assert.Equal({"G0"}, Enumerable.Range(0, grading.GradeNames.Upperbound(1) + 1).Select(Function(i) CStr(grading.GradeNames(i, 0))))
        Finally
            grading.CurGradeSet = "_Primary"
            grading.RemoveSet("Big")
            grading.RemoveSet("Many")
        End Try
    End Sub
End Class
