' Serves as the add-in entry point of a noise-test module hosted by Quasi97. Initialize2 stores
' the host object and several of its parameter objects in shared globals, synchronizes the module
' database with the setup temp file, and registers each test class with its icon and control.
' Dispose unregisters those classes and clears the globals. If the open setup file holds
' clsNoiseSweep records, that class is also registered, and a one-shot handler later replaces each
' such node with a "Sweep Test" node, removes the old node and drops the NoiseSweep table.
Imports Quasi97
Imports CWAnalysisAdaptor

Public Class Application
    Implements IDisposable

    Private Const ErrModID As String = "Application: "

    ''' <summary>
    ''' ModuleID is passed as the owner ID in every registration in Initialize2, so the constructor
    ''' must set it before Initialize2 runs.
    ''' </summary>
    Public Sub New()

        ModuleDescr = "Noise Tests"
        ModuleID = "NoiseApp"
    End Sub

    ''' <summary>
    ''' Joined to AppDataPath to give the module database path that Initialize2 synchronizes with
    ''' the host's setup temp file.
    ''' </summary>
    Private Const MYDBASETABLE As String = "\NoiseApp.mda"

    Private _ModuleDescr As String
    Public Property ModuleDescr() As String
        Get

            ModuleDescr = _ModuleDescr

        End Get
        Set(ByVal Value As String)

            _ModuleDescr = Value

        End Set
    End Property
    Private _ModuleID As String
    Public Property ModuleID() As String
        Get

            ModuleID = _ModuleID

        End Get
        Set(ByVal Value As String)

            _ModuleID = Value

        End Set
    End Property

    Public ReadOnly Property CustomStressSupport() As Boolean
        Get

            CustomStressSupport = False

        End Get
    End Property

    Public ReadOnly Property QuasiAddIn() As Boolean
        Get

            QuasiAddIn = True

        End Get
    End Property

    ''' <summary>
    ''' Prefix for the clsSMANDig class and control names; its value "NoiseApp" keeps them in step
    ''' with the literal names of the other registrations.
    ''' </summary>
    Private AssyName As String = "NoiseApp"
    ''' <summary>
    ''' The host is passed late-bound as Object. The whole body sits in one Try, so a failure at any
    ''' step skips the remaining steps, leaving later test classes unregistered, and goes to
    ''' ExceptionHandler.
    ''' </summary>
    Public Sub Initialize2(ByRef qs As Object)

        ' This acts as a DLL initialization entry point
        Try 'in case of Quasi97 app running without control of sequencer
            ' Reset at the end of the Try; if an exception is thrown first, the reset is skipped
            ' and the flag stays True.
            gForceShowErrors = True 'for debugging

            QST = qs
            ' Records whether a host object was supplied at all.
            QSTEventLog = (QST IsNot Nothing)

            GetAppDataPath()
            ReadIOHoldOffTime()
            gCWAnalysis = New CWAnalysis
            Synth = QST.SynthBoardParameters
            Dim TmpFil As String = AppDataPath & MYDBASETABLE
            With QST.QuasiParameters
                ADOUtils.SynchronizeDatabases(TmpFil, .SetupTmpFileName)
            End With

            ' Fills palette entries 0 to 7, with Blue first and the rest built from packed integer
            ' colour values.
            VividColors(0) = System.Drawing.Color.Blue
            VividColors(1) = System.Drawing.Color.FromArgb(&H8800)
            VividColors(2) = System.Drawing.Color.FromArgb(&HCC0000)
            VividColors(3) = System.Drawing.Color.FromArgb(&HEE8800)
            VividColors(4) = System.Drawing.Color.FromArgb(&H8888)
            VividColors(5) = System.Drawing.Color.FromArgb(&HCC0088)
            VividColors(6) = System.Drawing.Color.FromArgb(&HFFF00)
            VividColors(7) = System.Drawing.Color.FromArgb(0)

            UnivInterf = QST.UniversalBoardParameters
            Popcrn = QST.PopBoardParameters

            InitFilterCMB(Nothing)
            ' Each call passes the shared test ID, ModuleID, the class name, the icon resource and
            ' the control name; the names are strings, so renaming a class or control here without
            ' updating its string breaks registration.
            QST.QuasiParameters.RegisterTestClassNET(clsDCNoise.SharedTestID, ModuleID, "NoiseApp.clsDCNoise", My.Resources.DCNoise, "NoiseApp.ucDCNoise")
            QST.QuasiParameters.RegisterTestClassNET(clsACNoise.SharedTestID, ModuleID, "NoiseApp.clsACNoise", My.Resources.ACNoise, "NoiseApp.ucACNoise")
            QST.QuasiParameters.RegisterTestClassNET(clsPopcornTest.SharedTestID, ModuleID, "NoiseApp.clsPopcornTest", My.Resources.Popcorn, "NoiseApp.ucPopcorn")
            QST.QuasiParameters.RegisterTestClassNET(clsMAN.SharedTestID, ModuleID, "NoiseApp.clsMAN", My.Resources.MAN, "NoiseApp.ucMAN")
            QST.QuasiParameters.RegisterTestClassNET(clsSMAN.SharedTestID, ModuleID, "NoiseApp.clsSMAN", My.Resources.smani, "NoiseApp.ucSMAN")
            QST.QuasiParameters.RegisterTestClassNET(clsSMAN2.SharedTestID, ModuleID, "NoiseApp.clsSMAN2", My.Resources.SMAN2, "NoiseApp.ucSMAN2")
            QST.QuasiParameters.RegisterTestClassNET(clsWRRecovery.SharedTestID, ModuleID, "NoiseApp.clsWRRecovery", My.Resources.WRRecovery, "NoiseApp.ucWRRecovery")
            QST.QuasiParameters.RegisterTestClassNET(clsNoiseProfile.SharedtestID, ModuleID, "NoiseApp.clsNoiseProfile", My.Resources.noiseProfile, "NoiseApp.ucNoiseProfile")
            QST.QuasiParameters.RegisterTestClassNET(clsWindowedDCNoise.SharedTestID, ModuleID, "NoiseApp.clsWindowedDCNoise", My.Resources.wdcNoise, "NoiseApp.ucWindowedDCNoise")
            QST.QuasiParameters.RegisterTestClassNET(clsNoiseStability.SharedTestID, ModuleID, "NoiseApp.clsNoiseStability", My.Resources.NoiseST, "NoiseApp.ucNoiseStability")
            QST.QuasiParameters.RegisterTestClassNET(clsSMANDig.SharedTestID, ModuleID, AssyName & ".clsSMANDig", My.Resources.smandig, AssyName & ".ucSMANDig")
            ' Used only to query the setup temp file; a non-empty list means the file holds
            ' records for this class, so the class is registered with no icon or control and the
            ' handler is hooked to convert those records once the file has opened.
            Dim TempNoiseSweep As New clsNoiseSweep
            Dim Recs As List(Of Short) = TempNoiseSweep.CheckRecords(QST.QuasiParameters.SetupTmpFileName)
            If Recs.Count > 0 Then
                QST.QuasiParameters.RegisterTestClassNET(clsNoiseSweep.sharedTestID, ModuleID, "NoiseApp.clsNoiseSweep", "", "")
                AddHandler QST.QuasiParameters.OpenSetupFileTerminate, AddressOf Me.q_OpenSetupFileTerminate
            End If

            gForceShowErrors = False 'for debugging
        Catch ex As Exception
            ExceptionHandler("Initialize2", ex, ErrModID)
        End Try
    End Sub

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If QST IsNot Nothing Then
                    QST.QuasiParameters.UnregisterTestClass(clsSMANDig.SharedTestID)
                    QST.QuasiParameters.UnregisterTestClass(clsDCNoise.SharedTestID)
                    QST.QuasiParameters.UnregisterTestClass(clsACNoise.SharedTestID)
                    QST.QuasiParameters.UnregisterTestClass(clsPopcornTest.SharedTestID)
                    QST.QuasiParameters.UnregisterTestClass(clsMAN.SharedTestID)
                    QST.QuasiParameters.UnregisterTestClass(clsSMAN.SharedTestID)
                    QST.QuasiParameters.UnregisterTestClass(clsSMAN2.SharedTestID)
                    QST.QuasiParameters.UnregisterTestClass(clsWRRecovery.SharedTestID)
                    QST.QuasiParameters.UnregisterTestClass(clsNoiseProfile.SharedtestID)
                    QST.QuasiParameters.UnregisterTestClass(clsWindowedDCNoise.SharedTestID)
                    QST.QuasiParameters.UnregisterTestClass(clsNoiseStability.SharedTestID)
                End If
                gCWAnalysis = Nothing
                UnivInterf = Nothing
                Synth = Nothing
                Popcrn = Nothing
                QST = Nothing
            End If
        End If
        ' Set on every path, so any later call does nothing.
        Me.disposedValue = True
    End Sub
#Region " IDisposable Support "
    Private disposedValue As Boolean ' To detect redundant calls

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
    ''' <summary>
    ''' Each pass takes the node the host returns for the NoiseSweep ID and removes it, so the loop
    ''' ends once TestObj returns Nothing.
    ''' </summary>
    Private Sub SubstituteNoiseSweep()
        Dim ADBPtr As OleDb.OleDbConnection = Nothing
        Dim TableName As String = "NoiseSweep"
        Dim cmd As New OleDb.OleDbCommand
        Dim Node As TestShell
        Dim NewNode As TestShell

        Try
            Do Until QST.QuasiParameters.TestObj(clsNoiseSweep.sharedTestID) Is Nothing 'first find records associated to the
                Node = QST.QuasiParameters.TestObj(clsNoiseSweep.sharedTestID) 'first node. Make a replica of it in the new node(s)
                ' A node with Setup 0 is not copied, but it is still removed further down.
                If Node IsNot Nothing And Node.Setup <> 0 Then
                    Dim SweepPtr As clsNoiseSweep = CType(Node.TestPtr, clsNoiseSweep)
                    If SweepPtr IsNot Nothing Then
                        ' AddTest returns a key that is looked up in TestListLegacy; the new node
                        ' is named after the old setup, so setup 3 gives "NoiseSweep_3".
                        NewNode = QST.QuasiParameters.TestListLegacy(QST.QuasiParameters.AddTest("Sweep Test"))
                        NewNode.UserName = "NoiseSweep_" & Node.Setup.ToString
                        ' Copies the sweep's parameters into the new Sweep Test, then persists
                        ' them through the new test's StoreParameters.
                        SweepPtr.NoiseSweepRestoreParameters(CType(NewNode.TestPtr, clsSweepTest))
                        CType(NewNode.TestPtr, clsQSTTestNET).StoreParameters() 'stores child parameters
                        ' TestsSub is cleared first so that it holds only NewNode's key, added 100
                        ' times, before SubstituteTest reads it.
                        Do While QST.QuasiParameters.TestsSub.Count > 0 'Position first leaf under newnode
                            QST.QuasiParameters.TestsSub.Remove(1)
                        Loop
                        For Ptr As Integer = 1 To 100 'place substitute nodes to NewNode
                            QST.QuasiParameters.TestsSub.Add(NewNode.Key)
                        Next
                        ' The inner Try lets a failed substitution be reported while the old node
                        ' is still removed and the loop goes on.
                        Try
                            QST.QuasiParameters.SubstituteTest(Node, True)
                        Catch ex As Exception
                            ExceptionHandler("SubNoiseSweep", ex, ErrModID)
                        End Try
                    End If
                End If
                If Node IsNot Nothing Then
                    Removetest(Node)
                    Node = Nothing
                End If
            Loop
            ' Runs only after no NoiseSweep node remains.
            QST.QuasiParameters.UnregisterTestClass(clsNoiseSweep.sharedTestID)
        Catch ex As Exception
            ExceptionHandler("SubstituteNoiseSweep", ex, ErrModID)
        End Try
        ' Runs even if the conversion above failed. Its empty Catch discards errors such as a
        ' missing table, and Finally closes the connection only if it is open.
        Try
            openNSwConnection(QST.QuasiParameters.SetupTmpFileName, ADBPtr) 'drop table
            Dim myCmd As New OleDb.OleDbCommand("DROP TABLE " & TableName, ADBPtr)
            myCmd.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            If ADBPtr IsNot Nothing Then If Not ADBPtr.State = ConnectionState.Closed Then ADBPtr.Close()

        End Try
    End Sub

    ''' <summary>
    ''' Deletes the node's record, detaches it from the database, removes it from the legacy list
    ''' (and the .NET list for .NET tests), recounts the setups of its class, then tells the main
    ''' module and the host that the test tree changed.
    ''' </summary>
    Private Sub Removetest(ByVal node As TestShell)
        Try
            node.Setup = node.Setup
            If node.TestPtr IsNot Nothing Then
                node.TestPtr.RemoveRecord()
                node.TestPtr.SetDBase("", Nothing)
                node.TestPtr = Nothing
            End If
            QST.QuasiParameters.TestListLegacy.Remove(node.Key)
            If node.NETOBJ Then QST.QuasiParameters.TestList.Remove(node.Key)
            UpdateNumberOfSetups(node.ClassID, False)
            QST.GetMainMod().TestTreeChanged(node, True)
            node = Nothing
            QST.QuasiParameters.NotifyTestUpdate()
        Catch ex As Exception
            ExceptionHandler("RemoveTest", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Makes two passes over the remaining nodes, counting the nodes of the class and then writing
    ''' that count into each; with three nodes of the class left, each gets NumberOfSetups = 3.
    ''' </summary>
    Private Sub UpdateNumberOfSetups(ByVal ClsId As String, ByVal Positive As Boolean)
        'this routine updates the total number of setups of the same class
        Dim NumSetups As Int16 = 0
        Dim LocalNode As TestShell
        For Each LocalNode In QST.QuasiParameters.TestListLegacy.Values
            If LocalNode.ClassID = ClsId Then NumSetups += 1
        Next
        For Each LocalNode In QST.QuasiParameters.TestListLegacy.Values
            If LocalNode.ClassID = ClsId Then LocalNode.NumberOfSetups = NumSetups
        Next

    End Sub
    ''' <summary>
    ''' Builds an ACE OLE DB connection string for the given file and opens it. Errors go to
    ''' ExceptionHandler and are not rethrown, so the caller may get a connection that was created
    ''' but never opened.
    ''' </summary>
    Private Sub openNSwConnection(ByVal inDB As String, ByRef dbptr As OleDb.OleDbConnection)
        Try
            Dim csb As New OleDb.OleDbConnectionStringBuilder()
            Dim myCmd As New OleDb.OleDbCommand

            dbptr = New OleDb.OleDbConnection()

            csb.Provider = "Microsoft.ACE.OLEDB.12.0"
            csb.DataSource = inDB

            dbptr.ConnectionString = csb.ConnectionString
            dbptr.Open()

        Catch ex As Exception
            ExceptionHandler("openNSwConnection", ex, ErrModID)
        End Try

    End Sub
    ''' <summary>
    ''' Detaches itself first, so the conversion runs only on the first setup-file open after
    ''' Initialize2 hooked it; CurModuleID is set before the substitution starts.
    ''' </summary>
    Private Sub q_OpenSetupFileTerminate(ByRef FileName As String)
        Try
            RemoveHandler QST.QuasiParameters.OpenSetupFileTerminate, AddressOf Me.q_OpenSetupFileTerminate
            QST.AddIns.CurModuleID = "Quasi 97"
            SubstituteNoiseSweep()
        Catch ex As Exception
            ExceptionHandler("OpenSetupFileTerminate", ex, ErrModID)
        End Try
    End Sub



End Class
