Imports System.Data.OleDb
Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The setup converter (ConvertMDSLib.clsHOption) as a HardwareConfiguration row: its menus open the
''' batch converter, which converts the setups of a folder (backup to .mds_4, text fields rewritten,
''' Quasi.Version raised, reopened and saved by the program) and restores them from the backups.
''' </summary>
<Collection("Quasi")>
Public Class ConvertMDSLibTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    ''' <summary>
    ''' Runs an action that shows modal message boxes, answers each with the first of the named buttons it
    ''' has, from inside the box's own message loop, and returns the boxes' texts.
    ''' </summary>
    Friend Shared Function Answering(ByVal action As Action, ParamArray buttons() As String) As List(Of String)
        Dim texts As New List(Of String)
        ' Polled on every idle pass and tick of the box's loop, ahead of the fixture's answerer.
        Dim answer As New Timer With {.Interval = 20}
        Dim look As EventHandler = Sub()
                                       For Each box In Application.OpenForms.Cast(Of Form).Where(Function(w) w.Visible AndAlso w.Modal).ToList
                                           Dim b = box.Controls.OfType(Of Button).Where(Function(c) buttons.Contains(c.Text.Replace("&", ""))).OrderBy(Function(c) Array.IndexOf(buttons, c.Text.Replace("&", ""))).FirstOrDefault
                                           If b Is Nothing Then Continue For
                                           texts.Add(String.Join(" ", box.GetType.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(box)))))
                                           b.PerformClick()
                                       Next
                                   End Sub
        AddHandler answer.Tick, look
        AddHandler Application.Idle, look
        answer.Start()
        Try
            action()
        Finally
            RemoveHandler Application.Idle, look
            answer.Dispose()
        End Try
        Return texts
    End Function

    Private Shared Function Query(ByVal file As String, ByVal sql As String, ParamArray values() As Object) As Object
        Using c As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & file)
            c.Open()
            Dim cmd As New OleDbCommand(sql, c)
            For Each v In values
                cmd.Parameters.AddWithValue("?", v)
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub BatchConversionOfASetupAndItsUndo()
        Dim opt = CType(F.Qst.HOptionManager.GetPointerByFunctionNET("ConvertMDS"), Quasi97.clsHardwareOption)
        If opt Is Nothing Then
            Answering(Sub() Assert.True(F.Qst.HOptionManager.AddModule("ConvertMDSLib.clsHOption", "", "ConvertMDS", "")), "Yes")
            opt = CType(F.Qst.HOptionManager.GetPointerByFunctionNET("ConvertMDS"), Quasi97.clsHardwareOption)
        End If
        Assert.Equal("ConvertMDSLib.clsHOption", opt.ClassName)

        ' A setup of the old kind: units written with the micro sign and "(Ohms", version 5000. Reopening a
        ' setup may offer an add-in for the tester's hardware: Yes.
        Answering(AddressOf F.SaveAndReopen, "Yes")
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "convmds-" & Guid.NewGuid.ToString("N"))).FullName
        Dim stp = Path.Combine(dir, "old.mds")
        File.Copy(F.SetupFile, stp)
        Query(stp, "UPDATE [Quasi] SET [Version] = ?", 5000)
        ' No operator login when the converter reopens it.
        Query(stp, "UPDATE [Options] SET [PromptLogin] = ?", False)
        Query(stp, "CREATE TABLE [Units] ([ID] COUNTER, [Unit] TEXT(50), [Remark] MEMO)")
        Query(stp, "INSERT INTO [Units] ([Unit], [Remark]) VALUES (?, ?)", "µV (Ohms)", "µV")

        opt.ShowUserMenu()
        Application.DoEvents()
        Dim frm = Application.OpenForms.OfType(Of ConvertMDSLib.frmBatchConvert).Single(Function(w) w.Visible)
        Try
            frm.txtPath.Text = dir
            frm.showFilesInPath()
            Assert.Equal({"old"}, frm.lstSetups.Items.Cast(Of String).ToArray)

            Answering(Sub()
                    frm.cmdSTART.PerformClick()
                    Dim until = Now.AddSeconds(60)
                    Do While frm.cmdAbort.Enabled AndAlso Now < until
                        Application.DoEvents()
                        Threading.Thread.Sleep(20)
                    Loop
                End Sub, "OK", "Yes")
            Dim status = frm.lstStatus.Items.Cast(Of String).ToArray
            Assert.Contains("Stage 1 Complete", status)
            Assert.Contains("Stage 2 Complete", status)
            Assert.Contains("Setup Saved", status)
            ' Only text fields are rewritten; the version is raised; the backup keeps the old setup.
            Assert.Equal("uV (Ohm)", Query(stp, "SELECT [Unit] FROM [Units]"))
            Assert.Equal("µV", Query(stp, "SELECT [Remark] FROM [Units]"))
            Assert.True(CLng(Query(stp, "SELECT [Version] FROM [Quasi]")) >= 6000)
            Assert.Equal("µV (Ohms)", Query(stp & "_4", "SELECT [Unit] FROM [Units]"))
            ' Converted setups leave the list.
            Assert.Empty(frm.lstSetups.Items)

            Assert.Single(Answering(Sub() frm.cmdUndo.PerformClick(), "Yes"))
            Assert.False(File.Exists(stp & "_4"))
            Assert.Equal("µV (Ohms)", Query(stp, "SELECT [Unit] FROM [Units]"))
            Assert.Equal(5000L, CLng(Query(stp, "SELECT [Version] FROM [Quasi]")))
        Finally
            frm.Hide()
            Answering(AddressOf F.SaveAndReopen, "Yes")
        End Try
    End Sub
End Class
