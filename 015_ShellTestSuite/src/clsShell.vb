''' <summary>
''' clsShell allows other tests to make use of zero phase tests that
''' incorporate a data filter.  This is a method that allows one to see
''' the behavior of successive reads and writes.  The tests that can be
''' accessed in this manner are highly restricted at the present time to be
''' those that perfom the capture over a multiple of one read back.
''' </summary>
Public Class clsShell
    Inherits Quasi97.clsQSTTestNET
    Private Const ErrModID As String = "clsShell:"
    ''' <summary>
    ''' The SQL strings below name ShellTest directly, so renaming the table means changing them as
    ''' well as this constant.
    ''' </summary>
    Private Const MyTable As String = "ShellTest"
    Public Const selectedChanConst As String = "SELECTED"
    Public Const OppositeChanConst As String = "OPPOSITE"

    'Database pointer
    Dim dbPTR As System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' This is Shared so that Application can register and unregister the test before any instance
    ''' exists.
    ''' </summary>
    Public Shared SharedTestID As String = "Shell"

    'subtest info
    Dim subTestID As String = "Transverse"
    ''' <summary>
    ''' subTestID and subTestSetup are the defaults used to look up the subtest when no stored
    ''' record has been read.
    ''' </summary>
    Dim subTestSetup As Short = 1

    Public Event PlotTestPicture()
    Public Event InitTestForms()
    'Shell specific attributes
    Protected mvarChannel As String = selectedChanConst
    Protected mvarSubTestKey As String = ""
    ''' <summary>
    ''' identifies the subtest that is called by this test.
    ''' Note that only tests that comply with the registration
    ''' methods mentioned below are operable. Otherwise this
    ''' property returns nothing
    ''' </summary>
    Property subTestKey() As String
        Get
            Return mvarSubTestKey
        End Get
        Set(ByVal value As String)
            mvarSubTestKey = value
            ' Result names and parameters are replaced by the subtest's entries, so this test
            ' reports under the subtest's names. An empty or non-.NET key leaves both lists empty.
            Me.colResultNames.Clear()
            Me.colParameters.Clear()
            Dim seltest As Quasi97.clsQSTTestNET = SubTest()

            If seltest IsNot Nothing Then
                Dim i As Integer
                For i = 0 To seltest.colResultNames.Count - 1
                    colResultNames.Add(seltest.colResultNames(i))
                Next
                For i = 0 To seltest.colParameters.Count - 1
                    colParameters.Add(seltest.colParameters(i))
                Next
            End If


        End Set
    End Property

    ''' <summary>
    ''' identifies the channel(s) that are active for test.
    ''' </summary>
    Property Channel() As String
        Get
            Return mvarChannel
        End Get
        Set(ByVal value As String)
            Dim found As Boolean
            Dim chans() As String = {selectedChanConst, OppositeChanConst, CStr(0), CStr(1)}
            ' Only the two constants and the fixed channels "0" and "1" are accepted. Any other
            ' value is ignored and the previous channel is kept.
            found = Array.Exists(chans, Function(o As String) o = value)
            If found Then mvarChannel = value
        End Set
    End Property
    ''' <summary>
    ''' See clsQSTTestNET.CheckRecords for a full description of this function. This function 
    ''' is obsolete and is only left here in the event that some old database requires upgrading.
    ''' </summary>
    Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, MyTable)
    End Function

    ''' <summary>
    ''' See clsQSTTestNet.ClearResults for a full description of this function.
    ''' The main purpose of this function is to release memory by getting rid of 
    ''' the traces and grades associated with the test results.
    ''' </summary>
    Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear() 'eliminate old results
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    ''' <summary>
    ''' Shows the sub-test. Returns nothing if none is specified.
    ''' </summary>
    ''' <returns>a clsQSTTestNET if subtest has been purified. Nothing otherwise.</returns>
    Private Function SubTest() As Quasi97.clsQSTTestNET
        If mvarSubTestKey = "" Then
            Return Nothing
        End If

        Dim selectedTest As Quasi97.TestShell = QST.QuasiParameters.TestListLegacy(mvarSubTestKey)

        ' Only .NET tests can be wrapped. Legacy tests give Nothing here.
        If selectedTest.NETOBJ Then
            Return CType(selectedTest.TestPtr, Quasi97.clsQSTTestNet)
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' See clsQSTTestNet.ContainsGraph for a full description of this function.
    ''' Returns the maximum values of these function calls to its subtest.
    ''' </summary>
    Overrides ReadOnly Property ContainsGraph() As Short
        Get
            Dim seltest As Quasi97.clsQSTTestNET = SubTest()
            If seltest IsNot Nothing Then
                Return seltest.ContainsGraph
            End If
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' See clsQSTTestnet.ContainsResultPerCycle. Returns the test value of the subtest.
    ''' </summary>
    Overrides ReadOnly Property ContainsResultPerCycle() As Boolean
        Get
            Return (SubTest() IsNot Nothing AndAlso SubTest().ContainsResultPerCycle)
        End Get
    End Property


    ''' <summary>
    ''' See clsQSTTestNET.DualChannelCapable for a full description of this function.
    ''' </summary>
    Overrides ReadOnly Property DualChannelCapable() As Boolean
        Get
            Dim seltest As Quasi97.clsQSTTestNET = SubTest()
            If seltest Is Nothing Then Return False
            Return seltest.DualChannelCapable
        End Get
    End Property

    ''' <summary>
    ''' Returns FeatureVector (64).
    ''' </summary> 
    ''' <remarks>localAbort is included in the feature list (64)</remarks>
    Overrides ReadOnly Property FeatureVector() As UInt32
        Get
            ' Only localAbort (64 in TestFeatures) is claimed. Sweep and static head features are
            ' never reported, whatever the subtest supports.
            Return TestFeatures.localAbort
        End Get
    End Property

    ''' <summary>
    ''' See clsQSTTestNET.RemoveRecord for a full description of this function.
    ''' </summary>
    Overrides Sub RemoveRecord()
        Me.GenericRemoveRecord(dbPTR, MyTable)
    End Sub


    ''' <summary>
    ''' See clsQSTTestNet.RestoreParameters for a full description of this function
    ''' </summary>
    Overrides Sub RestoreParameters()
        ' With no database set, RaiseRestoreParams is skipped as well.
        If dbPTR Is Nothing Then Exit Sub
        'Read the parameters for this test from the database
        Try
            dbPTR.Open()
            'Create a command object
            Dim myCommand As New System.Data.OleDb.OleDbCommand("SELECT * FROM ShellTest WHERE Setup=?", dbPTR)
            myCommand.Parameters.AddWithValue("Setup", Setup)

            'Create a reader object
            Dim oDR AS System.Data.OleDb.OleDbDataReader = myCommand.ExecuteReader()

            ' If no row exists for this setup, the current settings are kept.
            If oDR.Read() Then
                subTestID = oDR("TestName").ToString()
                subTestSetup = CShort(oDR("TestSetup"))
                ' The value is assigned directly, so the Channel setter's checks do not apply to
                ' stored values.
                mvarChannel = oDR("Channel").ToString()
                ' Keys are not stored, so the stored ID and setup are resolved to the current key.
                ' Setting subTestKey also reloads the result names and parameters.
                Dim seltest As Quasi97.TestShell = QST.QuasiParameters.TestObj(subTestID, subTestSetup)
                If seltest IsNot Nothing Then
                    subTestKey = seltest.Key
                Else
                    subTestKey = ""
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("RestoreParameters ", ex, ErrModID)
        Finally
            If dbPTR.State <> ConnectionState.Closed Then
                dbPTR.Close()
            End If
        End Try
        'This triggers the observer pattern
        RaiseRestoreParams()
    End Sub

    ''' <summary>
    ''' See clsQSTTestnet.RunTest for a full description of this function. This test 
    ''' makes a call to its SubTest (if one exists) and captures the results 
    ''' </summary>
    Overrides Sub RunTest()
        ' Host state is captured before anything changes. The Finally block restores it even if
        ' the subtest throws.
        Dim DefChan As String = QST.TConfig.CurrentChannel
        Dim DualChanEnb As Boolean = QST.QSTHardware.DualChanMode
        Dim BothEnb As Boolean = QST.QuasiParameters.CaptureBothChannels
        Dim intOption As Integer = QST.OptionsParameters.MiscOptions
        Dim Grading As Boolean = QST.OptionsParameters.Grading
        Dim ServoMode As Boolean = QST.Barx2G3Parameters IsNot Nothing AndAlso QST.Barx2G3Parameters.ServoMode
        Try
            'Get a pointer to the subtest
            Dim sub1test As Quasi97.clsQSTTestNET = SubTest()
            ' Results are cleared before the subtest check, so a run with no subtest can still
            ' empty them.
            If QST.OptionsParameters.AutoClearResults Then ClearResults(False)
            If sub1test Is Nothing Then Exit Sub

            Select Case Channel
                Case selectedChanConst 'Do nothing
                Case OppositeChanConst
                    ' 1 - MRChannel swaps the channels: 0 becomes 1 and 1 becomes 0.
                    QST.TConfig.CurrentChannel = CShort(1 - QST.QSTHardware.MRChannel)
                    If QST.Barx2G3Parameters IsNot Nothing Then 'Set up the channel for capture.
                        QST.CurPreampParameters.HeadSelect = CShort(1 - QST.QSTHardware.MRChannel)
                        QST.Barx2G3Parameters.ServoMode = True
                    End If
                Case Else
                    ' Only "0" or "1" can reach this branch.
                    QST.TConfig.CurrentChannel = Channel
            End Select
            QST.QuasiParameters.CaptureBothChannels = True ' Note that quasi97 will put back formerly selected channel in RestoreOptions()
            QST.QSTHardware.DualChanMode = False
            'Clear existing results
            sub1test.ClearResults()

            'Set capture options
            QST.OptionsParameters.MiscOptions = QST.OptionsParameters.MiscOptions Or 64
            ' Grading is switched off for the subtest because this test grades the result itself
            ' after taking it over.
            QST.OptionsParameters.Grading = False

            Dim st1 As New Quasi97.CStopWatchMM
            ' The timer starts before InitTestForms, so the recorded test time includes form setup
            ' as well as the run.
            st1.Reset()
            RaiseEvent InitTestForms() 'Initialize for plotting and write to file. (Other forms temporarily disconnected from services such as hardware to avoid interference)
            'Do the actual run
            QST.QuasiParameters.TestListLegacy(sub1test.Key).RunTest()
            'Restore options
            QST.OptionsParameters.MiscOptions = intOption
            QST.OptionsParameters.Grading = Grading

            'Retrieve and format the result
            Dim res As Quasi97.ResultNet = sub1test.colResults(0)
            ' The subtest's grades are removed so that only the grades applied by this test
            ' remain.
            res.Grades.Clear()
            colResults.Insert(0, res) 'Insert this result. Note that tc.colResults must already exist and contain preloaded
            'arrays that will hold the results since no allowance is made for adding new traces. Traces must be added sequentially
            'starting with 1 since trace 0 contains the test time. 
            QST.GradingParameters.GradeTestNet2(Me, 0)
            ' ElapsedTimems is in milliseconds. For example, 2500 ms is recorded as 2.5 s.
            res.AddInfo2(Me, st1.ElapsedTimems / 1000, QST.QuasiParameters.CurInfo)
            
            RaiseEvent PlotTestPicture()

            'Notify the user that the new result has been stored and that the info is available
            RaiseNewInfoAvailable()

            'Notify the user that there is a new result
            Dim resvec(0) As Integer
            resvec(0) = 0           'only one result
            RaiseNewResultsAvailable(resvec)


            'log result if appropriate
            If AbortTest = False AndAlso QST.QuasiParameters.ProductionMode = False Then
                ' Log result only unless this flag is set
                'Testshell.RunTest() increments LogID if necessary
                QST.QuasiParameters.LogResults2(Me, 0, 1, 1, True)
            End If
        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
        Finally
            QST.OptionsParameters.MiscOptions = intOption
            QST.OptionsParameters.Grading = Grading
            ' With SELECTED the channel was never changed, so it is left as it is.
            If Channel <> selectedChanConst Then QST.TConfig.CurrentChannel = DefChan
            QST.QSTHardware.DualChanMode = DualChanEnb
            QST.QuasiParameters.CaptureBothChannels = BothEnb

            ' This matches the guard used when ServoMode was changed for the opposite channel.
            If QST.Barx2G3Parameters IsNot Nothing Then QST.Barx2G3Parameters.ServoMode = ServoMode
        End Try
    End Sub

    ''' <summary>
    ''' See clsQSTTestNET.SetDBase for a full description of this procedure
    ''' </summary>
    Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        'This function should always be called. If the function does anything it should be called first
        GenericSetDBase(dbPTR, NewDBase)
    End Sub

    ''' <summary>
    ''' See clsQSTTestNET.StoreParameters for a full description of this function
    ''' </summary>
    Overrides Sub StoreParameters()
        If dbPTR Is Nothing Then Exit Sub
        Try
            ' Deleting first keeps at most one row per Setup.
            Dim cmd As New System.Data.OleDb.OleDbCommand("DELETE * FROM ShellTest WHERE Setup=?", dbPTR)
            cmd.Parameters.AddWithValue("Setup", Setup)
            'Delete all entries for this setup.
            dbPTR.Open()
            cmd.ExecuteNonQuery()
            'Change the entries and insert the updated data present

            Dim oDA As New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM ShellTest WHERE Setup=?", dbPTR)
            oDA.SelectCommand.Parameters.AddWithValue("Setup", Setup)

            'the following commandbuilder sequence allows export of db and table names that contain hyphens -
            Dim oCB As New System.Data.OleDb.OleDbCommandBuilder(oDA)
            ' Brackets quote table and column names for Access.
            oCB.QuotePrefix = "["
            oCB.QuoteSuffix = "]"

            Dim oDS As New System.Data.DataTable()
            oDA.Fill(oDS)

            oDA.InsertCommand = oCB.GetInsertCommand()

            ' The table is empty, so the new row is always Rows(0).
            oDS.Rows.Add() ' add the row (all columns empty except for the ID)

            With oDS.Rows(0) ' reference to the added row

                ' ID and setup are refreshed from the live test. If the key is no longer in the
                ' list, the last known values are stored.
                If mvarSubTestKey <> "" AndAlso QST.QuasiParameters.TestListLegacy.ContainsKey(mvarSubTestKey) Then
                    Try
                        With QST.QuasiParameters.TestListLegacy(subTestKey)
                            subTestID = .TestID
                            subTestSetup = .Setup
                        End With
                    Catch ex As Exception
                    End Try

                End If


                .Item("TestName") = subTestID
                .Item("TestSetup") = subTestSetup
                .Item("Channel") = mvarChannel
                .Item("setup") = Setup

            End With

            ' Only the single Added row exists, so Update runs just the insert command.
            oDA.Update(oDS)

        Catch ex As Exception
            ExceptionHandler("StoreParameters ", ex, ErrModID)
        Finally
            If dbPTR.State <> ConnectionState.Closed Then
                dbPTR.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' See clsQSTTestNET.TestID for a full description of this property.
    ''' </summary>
    Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property

    ''' <summary>
    ''' See clsQSTTestNet.QuasiTestsUpdated for a full description of this procedure.
    ''' </summary>
    Overrides Sub QuasiTestsUpdated(ByRef TestUniqueKey As String, ByRef Substitute As String)
        'Change all references to the test identified by TestUniqueKey to the test identified by Substitute
        'This project may itself be the test identified by TestUniqueKey in which case its Key Changes but its ID does not.
        Try
            If mvarSubTestKey = "" Then
                ' Must construct key from ID and Setup since test may have been initialized by Shell which sets key but not ID/Setup
                Dim seltest As Quasi97.TestShell = QST.QuasiParameters.TestObj(subTestID, subTestSetup)
                If seltest Is Nothing Then
                    mvarSubTestKey = ""
                Else
                    mvarSubTestKey = seltest.Key
                End If
            End If
            If mvarSubTestKey = TestUniqueKey Then
                ' A substitute goes through the setter, which reloads names and parameters. An
                ' empty substitute clears only the key and leaves the copied lists as they were.
                If Substitute <> "" Then
                    subTestKey = Substitute
                Else
                    mvarSubTestKey = ""
                End If
                StoreParameters()
            End If
        Catch ex As Exception
            ExceptionHandler("QuasiTestsUpdated", ex, ErrModID)
        End Try

    End Sub


    ''' <summary>
    ''' see clsClassTestName.TestActionPending for a full description of this function
    ''' </summary>
    Overrides Function TestActionPending(ByRef TestUniqueKey As String) As Boolean
        ' The key is resolved lazily in the same way as in QuasiTestsUpdated, so this query can
        ' change mvarSubTestKey.
        If mvarSubTestKey = "" Then
            Dim seltest As Quasi97.TestShell = QST.QuasiParameters.TestObj(subTestID, subTestSetup)
            If seltest IsNot Nothing Then
                mvarSubTestKey = seltest.Key
            End If
        End If

        ' This returns True only when this shell wraps the named test. An unresolved key never
        ' matches.
        Return mvarSubTestKey <> "" AndAlso mvarSubTestKey = TestUniqueKey
    End Function
End Class
