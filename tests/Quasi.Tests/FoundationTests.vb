Imports System.Data.OleDb
Imports System.IO
Imports Xunit

''' <summary>
''' The jobs of the parts below Quasi97 that need no running program: the setup-database sync and the XML
''' settings of ADOUtils (through the OleDb replacement), and PreampDateLib's latest-driver date.
''' </summary>
Public Class FoundationTests
    ''' <summary>
    ''' Each test gets its own folder under the temp directory, because xUnit builds a new instance
    ''' of this class for every test; the "N" format gives 32 hex digits with no hyphens. Nothing
    ''' here deletes the folder afterwards.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "qfound-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Dir)
    End Sub

    ''' <summary>
    ''' Creates an empty database file through Mono.Data.Sqlite, then opens it with an ACE-style
    ''' OleDb connection string and runs the statements in the order given. A CREATE TABLE must
    ''' therefore come before its INSERTs. With no statements, the result is just the empty file.
    ''' </summary>
    Private Function NewDb(ByVal name As String, ParamArray ByVal sql() As String) As String
        Dim file As String = Path.Combine(Dir, name)
        Mono.Data.Sqlite.SqliteConnection.CreateFile(file)
        Using c As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & file)
            c.Open()
            For Each s As String In sql
                Using cmd As New OleDbCommand(s, c)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Return file
    End Function

    ''' <summary>
    ''' The adapter opens and closes its own connection around Fill, so each query reads the file as
    ''' it is on disk at that moment.
    ''' </summary>
    Private Function Query(ByVal file As String, ByVal sql As String) As DataTable
        Dim t As New DataTable
        Using a As New OleDbDataAdapter(sql, "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & file)
            a.Fill(t)
        End Using
        Return t
    End Function

    <Fact>
    Public Sub SynchronizeDatabases_BringsTemplateTablesColumnsAndRecordsIntoASetup()
        ' The template's Timing table has two columns the setup lacks (Delay and Enabled, each
        ' with a default), plus two records. Its Heads table has a record with the same key the
        ' setup uses.
        Dim template As String = NewDb("template.mda",
            "CREATE TABLE Timing (ID COUNTER, Name TEXT(50), Delay DOUBLE DEFAULT 2.5, Enabled YESNO DEFAULT Yes, CONSTRAINT PrimaryKey PRIMARY KEY (ID))",
            "INSERT INTO Timing (Name, Delay, Enabled) VALUES ('settle', 1.5, True)",
            "INSERT INTO Timing (Name, Delay, Enabled) VALUES ('ramp', 3, False)",
            "CREATE TABLE Heads (Ch LONG, Name TEXT(20), CONSTRAINT PrimaryKey PRIMARY KEY (Ch))",
            "INSERT INTO Heads (Ch, Name) VALUES (0, 'template head')")
        ' The setup's Heads record has key Ch=0, like the template's, but a different Name, so the
        ' surviving Name shows which side's record was kept.
        Dim setup As String = NewDb("setup.mda",
            "CREATE TABLE Timing (ID COUNTER, Name TEXT(50), CONSTRAINT PrimaryKey PRIMARY KEY (ID))",
            "INSERT INTO Timing (Name) VALUES ('old')",
            "CREATE TABLE Heads (Ch LONG, Name TEXT(20), CONSTRAINT PrimaryKey PRIMARY KEY (Ch))",
            "INSERT INTO Heads (Ch, Name) VALUES (0, 'user head')")

        ' The template comes first and the setup second; the setup file is changed in place.
        Quasi97.ADOUtils.SynchronizeDatabases(template, setup)

        ' The missing columns arrive, the template's records replace the setup's, and Heads keeps the
        ' setup's own records (it is one of the tables that are never refilled).
        Dim timing As DataTable = Query(setup, "SELECT * FROM Timing ORDER BY Name DESC")
        ' ORDER BY Name DESC puts 'settle' before 'ramp', so row 0 is the template's 'settle'
        ' record. Two rows in all means the setup's 'old' record is gone.
        Assert.True(timing.Columns.Contains("Delay"))
        Assert.Equal(2, timing.Rows.Count)
        Assert.Equal("settle", timing.Rows(0)("Name"))
        Assert.Equal(1.5, CDbl(timing.Rows(0)("Delay")))
        ' -1 is the stored True of a YESNO column, and only 'settle' was inserted with True.
        Assert.Equal("settle", Query(setup, "SELECT Name FROM Timing WHERE Enabled=-1").Rows(0)(0))
        Assert.Equal("user head", Query(setup, "SELECT Name FROM Heads WHERE Ch=0").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub SynchronizeDatabases_MergesUserPreampsOnlyForUserIds()
        Dim user As String = NewDb("UserPreamps.mda",
            "CREATE TABLE PreampChips (PreampID TEXT(20), PreampDLL TEXT(50), CONSTRAINT PrimaryKey PRIMARY KEY (PreampID))",
            "INSERT INTO PreampChips VALUES ('uMine', 'MyDriver')",
            "INSERT INTO PreampChips VALUES ('PA5170', 'Overridden')")
        Dim chips As String = NewDb("preamps2k.mds",
            "CREATE TABLE PreampChips (PreampID TEXT(20), PreampDLL TEXT(50), CONSTRAINT PrimaryKey PRIMARY KEY (PreampID))",
            "INSERT INTO PreampChips VALUES ('PA5170', 'PRPA5170')")

        ' The user file is the source and the chip list is the target.
        Quasi97.ADOUtils.SynchronizeDatabases(user, chips)

        Assert.Equal("MyDriver", Query(chips, "SELECT PreampDLL FROM PreampChips WHERE PreampID='uMine'").Rows(0)(0))
        ' 'PA5170' is in both files, yet the target keeps its own 'PRPA5170' rather than the
        ' user's 'Overridden'. Only 'uMine' was brought across.
        Assert.Equal("PRPA5170", Query(chips, "SELECT PreampDLL FROM PreampChips WHERE PreampID='PA5170'").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub XmlSettings_AreStoredAndReadBackAndMissingOnesGiveTheDefault()
        Dim file As String = Path.Combine(Dir, "quasi.xml")
        Dim ev As DataSet = Quasi97.ADOUtils.initXMLDataSet()
        Quasi97.ADOUtils.SetXMLitem(ev, "Options", "Units", "mV")
        ' Writing the DataSet out gives the file-path overloads below an existing file to read and
        ' update.
        ev.WriteXml(file)

        Quasi97.ADOUtils.SetXMLitem(file, "Setups", "SelectedSetup", "a.mds")
        Quasi97.ADOUtils.SetXMLitem(file, "setups", "SELECTEDSETUP", "b.mds")

        Assert.Equal("b.mds", Quasi97.ADOUtils.GetXMLItem(file, "Setups", "SelectedSetup", ""))
        Assert.Equal("mV", Quasi97.ADOUtils.GetXMLItem(file, "Options", "Units", ""))
        ' A key that is not in the file returns the default passed in, here 7.
        Assert.Equal(7, Quasi97.ADOUtils.GetXMLItem(file, "Setups", "Missing", 7))
    End Sub

    ''' <summary>Quasi97's complex function of the given name at x + iy, as (real, imaginary).</summary>
    Private Shared Function Complex(ByVal name As String, ByVal x As Double, ByVal y As Double) As Double()
        ' The "+" in the type name is reflection's notation for a nested type: complex inside
        ' global_Renamed.
        Dim asm = GetType(Quasi97.Application).Assembly
        Dim t = asm.GetType("Quasi97.global_Renamed+complex")
        Dim m = asm.GetType("Quasi97.complexx")
        Dim made = {x, y, Activator.CreateInstance(t)}
        ' Results are read from the argument arrays after each Invoke, because that is where a
        ' by-reference argument's new value is left.
        m.GetMethod("Cmplx").Invoke(Nothing, made)
        Dim args = {made(2), Activator.CreateInstance(t)}
        m.GetMethod(name).Invoke(Nothing, args)
        ' GetField matches names case-sensitively, so the result fields must be spelled exactly as
        ' "x" and "Y".
        Return {CDbl(t.GetField("x").GetValue(args(1))), CDbl(t.GetField("Y").GetValue(args(1)))}
    End Function

    <Fact>
    Public Sub ComplexArccos_OfZeroAndOfAComplexValue()
        ' arccos(0) = pi/2. The third argument is the number of decimal places compared.
        Assert.Equal(Math.PI / 2, Complex("cacos", 0, 0)(0), 9)
        ' cos(1.27276 - 0.20773i) = 0.3 + 0.2i
        Dim r = Complex("cacos", 0.3, 0.2)
        Assert.Equal(1.2727619269517418, r(0), 9)
        Assert.Equal(-0.20772637624812307, r(1), 9)
    End Sub

    ''' <summary>Each reciprocal function and its inverse at a real value: cosec 0.5 = 1/sin 0.5, arcsec 2 = pi/3.</summary>
    <Theory>
    <InlineData("ccosec", 0.5, 2.0858296429334882)>
    <InlineData("CSec", 0.5, 1.139493927324549)>
    <InlineData("ccosech", 0.5, 1.9190347513349437)>
    <InlineData("CSecH", 0.5, 0.886818883970074)>
    <InlineData("casec", 2, 1.0471975511965979)>
    <InlineData("cacosec", 2, 0.5235987755982989)>
    <InlineData("cacosech", 2, 0.48121182505960347)>
    <InlineData("casech", 0.5, 1.3169578969248166)>
    Public Sub ComplexReciprocalFunctionsAndInverses_OfARealValue(ByVal name As String, ByVal x As Double, ByVal expected As Double)
        ' With y = 0 every case expects a zero imaginary part. For example, CSec 0.5 = 1/cos 0.5 =
        ' 1/0.87758 ≈ 1.13949, and cacosec 2 = arcsin(1/2) = pi/6 ≈ 0.52360.
        Dim r = Complex(name, x, 0)
        Assert.Equal(expected, r(0), 9)
        Assert.Equal(0, r(1), 9)
    End Sub

    <Fact>
    Public Sub PreampDateLib_LatestFileLooksInBothDriverFolders()
        Dim com As String = Path.Combine(Dir, "Preamps")
        Dim net As String = Path.Combine(Dir, "Preamps.NET")
        Directory.CreateDirectory(com)
        Directory.CreateDirectory(net)
        File.WriteAllText(Path.Combine(com, "old.dll"), "")
        File.WriteAllText(Path.Combine(net, "new.dll"), "")
        File.WriteAllText(Path.Combine(net, "notes.txt"), "")
        ' The dates are set explicitly because WriteAllText stamps every file with the current
        ' time, which would leave no order to test.
        File.SetLastWriteTime(Path.Combine(com, "old.dll"), New Date(2019, 3, 1))
        File.SetLastWriteTime(Path.Combine(net, "new.dll"), New Date(2021, 6, 2))
        File.SetLastWriteTime(Path.Combine(net, "notes.txt"), New Date(2024, 1, 1))

        ' Only the Preamps folder is passed in, but the expected date belongs to new.dll in the
        ' sibling Preamps.NET folder. The newer notes.txt is not counted.
        Dim latest As Date = New PreampDateLib.clsFileDate().LatestFile(com)

        Assert.Equal(New Date(2021, 6, 2), latest)
    End Sub
End Class
