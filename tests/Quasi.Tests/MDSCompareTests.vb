Imports System.Data.OleDb
Imports System.IO
Imports Xunit

''' <summary>
''' The MDS Comparison and Edit Utility (016_MDSCompare, a program of its own): two setup files made
''' from the program's setup, opened for edit and as the reference and compared by frmDB's own code.
''' </summary>
<Collection("Quasi")>
Public Class MDSCompareTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    Private Shared Sub Exec(ByVal file As String, ByVal sql As String, ParamArray values() As Object)
        Using c As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & file)
            c.Open()
            Dim cmd As New OleDbCommand(sql, c)
            For Each v In values
                cmd.Parameters.AddWithValue("?", v)
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Makes the reference and the edited copy of the saved setup (the edited one with another
    ''' Quasi.Version and an extra table), compares them with the given ignore list and returns the report.
    ''' </summary>
    Private Function Compare(ByVal ignore As String) As String()
        ' Reopening a setup may offer an add-in for the tester's hardware: Yes.
        ConvertMDSLibTests.Answering(AddressOf F.SaveAndReopen, "Yes")
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "mdscmp-" & Guid.NewGuid.ToString("N"))).FullName
        Dim ref = Path.Combine(dir, "ref.mds"), edit = Path.Combine(dir, "edit.mds")
        File.Copy(F.SetupFile, ref)
        File.Copy(F.SetupFile, edit)
        Exec(ref, "UPDATE [Quasi] SET [Version] = ?", 5000)
        Exec(edit, "UPDATE [Quasi] SET [Version] = ?", 6000)
        Exec(edit, "CREATE TABLE [Notes] ([ID] COUNTER, [Note] TEXT(50))")
        File.WriteAllText(Path.Combine(dir, "ignore.csv"), ignore)
        MDSCompare.My.Settings.FilterFile = Path.Combine(dir, "ignore.csv")

        Dim frm As New MDSCompare.frmDB
        Dim boxes = ConvertMDSLibTests.Answering(
            Sub()
                frm.Show()
                frm.OpenDB(0, edit)
                frm.OpenDB(1, ref)
                ' Opening the reference enables Compare.
                frm.cmdCompare.Enabled = True
                frm.cmdCompare.PerformClick()
                Windows.Forms.Application.DoEvents()
            End Sub, "OK")
        Try
            Assert.Empty(boxes)
            Assert.Equal(edit, frm.DBName(0))
            Assert.Contains("Quasi", frm.cmbTable1.Items.Cast(Of String))
            Return File.ReadAllLines(Path.Combine(frm.WorkFolder, "MDSCompareFieldValues.csv"))
        Finally
            frm.Close()
        End Try
    End Function

    <Fact>
    Public Sub ComparingTwoSetupsFindsTheChangedRecordAndTheExtraTable()
        Dim report = Compare("")
        ' The table only the edited file has, then the Quasi record as it is in each file.
        Assert.Contains(report, Function(l) l.EndsWith(",+,Notes,,"))
        Dim quasi = Array.IndexOf(report, "Quasi,-Records-")
        Assert.True(quasi > 0)
        Assert.Equal({"#,State,Table,Record", "0,+,Quasi,0,0", "1,-,Quasi,0,1"}, report.Skip(quasi + 1).Take(3).ToArray)
    End Sub

    <Fact>
    Public Sub IgnoredFieldsAreLeftOutOfTheRecordCompare()
        Dim report = Compare("Quasi,Version" & vbCrLf)
        Dim quasi = Array.IndexOf(report, "Quasi,-Records-")
        Assert.Equal("#,State,Table,Record", report(quasi + 1))
        Assert.True(quasi + 2 = report.Length OrElse report(quasi + 2) = "---")
    End Sub

    <Fact>
    Public Sub AnEditInSingleFileModeGoesToTheEditedRecord()
        Dim file1 = Path.Combine(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "mdsedit-" & Guid.NewGuid.ToString("N"))).FullName, "edit.mds")
        File.Copy(F.SetupFile, file1)
        ' Stored out of key order; the grid shows them in key order.
        Exec(file1, "CREATE TABLE [Notes] ([ID] TEXT(10) PRIMARY KEY, [Note] TEXT(50))")
        Exec(file1, "INSERT INTO [Notes] VALUES (?, ?)", "b", "second")
        Exec(file1, "INSERT INTO [Notes] VALUES (?, ?)", "a", "first")
        Dim frm As New MDSCompare.frmDB
        Try
            frm.Show()
            frm.OpenDB(0, file1)
            frm.cmbTable1.Items.Add("Notes")
            frm.cmbTable1.SelectedItem = "Notes"
            Assert.Equal("a", frm.grdMain.Rows(0).Cells("ID").Value)
            frm.grdMain.CurrentCell = frm.grdMain.Rows(0).Cells("Note")
            frm.grdMain.BeginEdit(True)
            frm.grdMain.EditingControl.Text = "edited"
            frm.grdMain.EndEdit()
        Finally
            frm.Close()
        End Try
        Dim notes As New DataTable
        Using c As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Path.Combine(frm.WorkFolder, "0.mds"))
            Call New OleDbDataAdapter("SELECT [ID], [Note] FROM [Notes] ORDER BY [ID]", c).Fill(notes)
        End Using
        Assert.Equal({"edited", "second"}, notes.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(1))).ToArray)
    End Sub
End Class
