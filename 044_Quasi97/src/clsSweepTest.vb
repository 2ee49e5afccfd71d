' Runs another configured test over and over while stepping one or two parameters (read bias, a
' preamp register, a custom stress or one of that test's own parameters), and gathers the chosen
' result statistics into one table for plotting. The setup lives in two database tables: one
' sweep-definition row per setup, and a list of result selections. RestoreParameters and
' SetSelectedResultsArray read them, StoreParameters writes them, and both use the connection that
' SetDBase builds. RunTest validates the setup, saves hardware and test state, builds the value
' lists with SetSweepValArray and preallocates the rows. It then hands off to DoRunSweep, which
' for a two-dimensional sweep calls itself from the outer slot 1 into the inner slot 0. rsUbound
' is shared by RunTest and DoRunSweep as the index of the last row written, and RunTest's Finally
' block puts the saved state back in reverse order.
Imports System.ComponentModel
Imports Q97Shared
Imports Q97Shared.ComFunctions
Imports System.Data.OleDb


Partial Public Class clsSweepTest
    Inherits clsQSTTestNET
    ''' <summary>
    ''' Connection built by SetDBase and set to Nothing by RemoveRecord or an empty path; while it
    ''' is Nothing, the store, restore and result-loading methods return at once. It is opened and
    ''' closed around each use rather than kept open.
    ''' </summary>
    Private DbPtr As OleDbConnection

    Public Shared sharedtestid As String = "Sweep Test"
    Private Const ErrModId As String = "clsSweepTest: "
    ''' <summary>
    ''' The queries below spell out the table names SweepResults and SweepTest literally, so
    ''' changing these constants alone does not move the data.
    ''' </summary>
    Private Const DBSweepResults As String = "SweepResults"
    Private Const DBTable As String = "SweepTest"

    ''' <summary>
    ''' Labels for the hardware-backed choices; the first entry has the same text as BiasString,
    ''' which DoRunSweep and the validators compare GenParameter against.
    ''' </summary>
    Public GenSweepLabel() As String = {BiasString, "Preamp Register", "Field (Oe)"}
    ''' <summary>
    ''' GenParameter values equal to BiasString or PreampRegString select the hardware branches
    ''' throughout this class; any other name is treated as a custom stress if CustomStress knows
    ''' it, otherwise as a parameter of the swept test, with "[]" meaning no parameter.
    ''' </summary>
    Public Const BiasString As String = "Read Bias (mA)"
    Public Const PreampRegString As String = "Set Register (Addr,Val)"

    ''' <summary>
    ''' Always holds the two slots made in the constructor and is indexed directly as 0 and 1: slot
    ''' 0 is the inner axis (points per series), slot 1 the outer axis (series).
    ''' </summary>
    Public SweepArray As New List(Of swArrayItem)
    ''' <summary>
    ''' Result selections loaded from SweepResults; the enabled entries become the data columns, in
    ''' list order, and DoRunSweep fills them in that same order.
    ''' </summary>
    Public ResultsArray As New List(Of ResArrayItem)
    ''' <summary>
    ''' Run before every single measurement in DoRunSweep, whereas PreConditioning runs once before
    ''' the sweep starts; RunTest saves and restores the settings of both.
    ''' </summary>
    Public Stress As New clsStress With {.ID = "Stress"}
    Public PreConditioning As New clsStress With {.ID = "Preconditioning"}
    Public DiscreteArray(,) As String
    Public Property TwoDPlot As Boolean
    Public Property ResultToGraph As Short
    ''' <summary>
    ''' Custom stress settings captured at the start of RunTest, passed to each
    ''' RunExternalCustomStress call and handed back to CustomStress in the Finally block.
    ''' </summary>
    Private lStressParamsSaved As New clsParamLayer

    ''' <summary>
    ''' Raised near the start of RunTest, after validation and before any results are cleared.
    ''' </summary>
    Public Event InitTestForms()


    ''' <summary>
    ''' In a two-dimensional sweep whose outer axis is a preamp register, holds that register's
    ''' current value so the inner pass can record it as the second axis value.
    ''' </summary>
    Private MultiSweepRegVal As Single

    ''' <summary>
    ''' Key into Quasi.TestListLegacy for the swept test; an empty string means no test is selected,
    ''' and RunTest then does nothing.
    ''' </summary>
    Private _Test As String = ""
    ''' <summary>
    ''' The swept test's ID and setup number, persisted as TestName and TestSetup. They are used to
    ''' find the current key through Quasi.TestObj and to filter the SweepResults rows.
    ''' </summary>
    Public mvarSweepTestID As String = ""
    Public mvarSweepTestSetup As Short
    ''' <summary>
    ''' Point counts set by SetSweepValArray and forced to at least 1; RunTest allocates
    ''' NumPointsPerSeries * NumSeries data rows from them.
    ''' </summary>
    Private NumSeries As Short
    Private NumPointsPerSeries As Short
    ''' <summary>
    ''' One value list per SweepArray slot: Single values for fixed-step sweeps and raw strings for
    ''' discrete ones, so later conversions must cope with both.
    ''' </summary>
    Private SweepVals() As List(Of Object) = {New List(Of Object), New List(Of Object)}
    ''' <summary>
    ''' Preamp register image captured before a run; column 0 holds the address and column 1 the
    ''' value, both as hex strings, and every row is written back on restore.
    ''' </summary>
    Private PreampRegTable As New DataTable
    ''' <summary>
    ''' Index of the last data row written: -1 before the first point, and advanced before each
    ''' write, so the first point lands in row 0.
    ''' </summary>
    Private rsUbound As Short

    ''' <summary>
    ''' Creates the two sweep slots and registers their properties in colParameters, so each field
    ''' is exposed under a name such as "Sweep1 From", bound to GenFrom of slot 0. The enable
    ''' entries use SwOptionConverter so the option shows by its enum name.
    ''' </summary>
    Public Sub New()
        SweepArray.Add(New swArrayItem)
        SweepArray.Add(New swArrayItem)
        colParameters.Add(New clsTestParam("Sweep1 Parameter", "GenParameter", SweepArray(0), SweepArray(0).GenParameter.GetType, False, False, Nothing, Nothing))
        colParameters.Add(New clsTestParam("Sweep1 Enable", "GenSweepOption", SweepArray(0), SweepArray(0).GenSweepOption.GetType, False, False, Nothing, New clsTestParam.iValConverter(AddressOf SwOptionConverter)))
        colParameters.Add(New clsTestParam("Sweep2 Parameter", "GenParameter", SweepArray(1), SweepArray(1).GenParameter.GetType, False, False, Nothing, Nothing))
        colParameters.Add(New clsTestParam("Sweep2 Enable", "GenSweepOption", SweepArray(1), SweepArray(1).GenSweepOption.GetType, False, False, Nothing, New clsTestParam.iValConverter(AddressOf SwOptionConverter)))
        colParameters.Add(New clsTestParam("Sweep1 From", "GenFrom", SweepArray(0), SweepArray(0).GenFrom.GetType, True, False, Nothing, Nothing))
        colParameters.Add(New clsTestParam("Sweep1 To", "GenTo", SweepArray(0), SweepArray(0).GenTo.GetType, True, False, Nothing, Nothing))
        colParameters.Add(New clsTestParam("Sweep1 Inc", "GenInc", SweepArray(0), SweepArray(0).GenInc.GetType, True, False, Nothing, Nothing))
        colParameters.Add(New clsTestParam("Sweep2 From", "GenFrom", SweepArray(1), SweepArray(1).GenFrom.GetType, True, False, Nothing, Nothing))
        colParameters.Add(New clsTestParam("Sweep2 To", "GenTo", SweepArray(1), SweepArray(1).GenTo.GetType, True, False, Nothing, Nothing))
        colParameters.Add(New clsTestParam("Sweep2 Inc", "GenInc", SweepArray(1), SweepArray(1).GenInc.GetType, True, False, Nothing, Nothing))
        colParameters.Add(New clsTestParam("Sweep1 Discrete Vals", "GenDiscrete", SweepArray(0), SweepArray(0).GenDiscrete.GetType, False, False, Nothing, Nothing))
        colParameters.Add(New clsTestParam("Sweep2 Discrete Vals", "GenDiscrete", SweepArray(1), SweepArray(1).GenDiscrete.GetType, False, False, Nothing, Nothing))
        ResultsArray.Clear()
    End Sub

    ''' <summary>
    ''' Picks the plot colour for data column dataColIDX of result set Ridx by spreading hues evenly
    ''' across the series count that RunTest stored in the result's Tag; luminance and saturation
    ''' are fixed, and LineType is always 0.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As Color, ByRef LineType As Integer)
        Dim baseColors() As Color = {Color.Blue, Color.Lime, Color.Red, Color.Orange, Color.Cyan, Color.Turquoise}
        Dim seriesCount As Short
        Dim hls As UInteger
        Dim sat As Byte
        Dim lum As Byte
        Dim hue As Byte
        Dim rgbVal As Integer

        ' The caller's index is one-based; colResults is indexed from zero.
        Ridx = Ridx - 1
        seriesCount = CShort(colResults(Ridx).Tag)
        ' The base colour cycles through the six entries by result index. Its RGB is masked to 24
        ' bits and converted to packed HLS, read here as saturation in the low byte, luminance in
        ' the next and hue in the third.
        hls = BitConverter.ToUInt32(BitConverter.GetBytes(clsMathFunc.RGBtoHLS(CUInt(baseColors(Ridx Mod 6).ToArgb() And &HFFFFFFL))), 0)
        sat = CByte(hls And 255UL)
        lum = CByte((hls >> 8) And 255UL)
        hue = CByte((hls >> 16) And 255UL)
        'spread the hue over the series, with fixed luminance and saturation
        hue = CByte(240 / seriesCount * dataColIDX)
        lum = 80
        sat = 240
        rgbVal = CInt(clsMathFunc.HLStoRGB(hue, lum, sat))
        cl = Color.FromArgb(rgbVal)
        LineType = 0
    End Sub

    ''' <summary>
    ''' Key of the swept test in Quasi.TestListLegacy. The setter adopts a new key only if it exists
    ''' and has a TestPtr, and then copies that test's ID, setup and channel interface. A known key
    ''' without a TestPtr resets the channel interface to a single empty string and keeps the old
    ''' key. Whenever the new value differs from the old key, the sweep values and result selections
    ''' are rebuilt, even if the key was not adopted.
    ''' </summary>
    Public Property Test As String
        Get
            Return _Test
        End Get
        Set(ByVal value As String)
            Try
                Dim oldTest As String = _Test
                If Quasi.TestListLegacy.ContainsKey(value) Then
                    Dim tn As TestShell = Quasi.TestListLegacy(value)
                    If tn.TestPtr IsNot Nothing Then
                        _Test = value
                        mvarSweepTestID = tn.TestID
                        mvarSweepTestSetup = tn.Setup
                        RequiredChannelInterface = CType(tn.TestPtr, clsQSTTestNET).RequiredChannelInterface
                    Else
                        RequiredChannelInterface = New String() {""}
                    End If
                End If
                If oldTest <> value Then
                    SetSweepValArray()
                    SetSelectedResultsArray()
                End If
            Catch ex As System.Exception
                ExceptionHandler("Test= ", ex, ErrModId)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Turns the stored enum value into its name for display, for example 2 gives "Discrete"; a
    ''' number outside the enum gives Nothing.
    ''' </summary>
    Public Function SwOptionConverter(ByVal dt As Object) As String
        Return [Enum].GetName(GetType(swArrayItem.SwOption), dt)
    End Function


    ''' <summary>
    ''' Reloads ResultsArray from the SweepResults rows for this sweep setup and the swept test's ID
    ''' and setup, then rebuilds the result names. If DbPtr is Nothing, nothing changes, not even
    ''' the names; if the query fails, whatever the list holds at that moment is registered.
    ''' </summary>
    Public Sub SetSelectedResultsArray()
        Dim myReader As OleDbDataReader
        Dim myCmd As OleDbCommand
        Dim ri As ResArrayItem

        If DbPtr Is Nothing Then Exit Sub
        Try
            DbPtr.Open()
            ' OleDb binds "?" placeholders by position, so the "@TestID" name is only a label; the
            ' single test-ID value fills the one "?".
            myCmd = New Data.OleDb.OleDbCommand("SELECT * FROM SweepResults WHERE Setup=" & Setup.ToString & " AND TestID=? AND TestSetup=" & mvarSweepTestSetup, DbPtr)
            myCmd.Parameters.AddWithValue("@TestID", If(mvarSweepTestID, ""))
            myReader = myCmd.ExecuteReader()
            ' The list is cleared only after ExecuteReader succeeds, so a failed query leaves the
            ' earlier selections in place.
            ResultsArray.Clear()
            Do While myReader.Read()
                ri = New ResArrayItem
                If Not IsDBNull(myReader("ResultName")) Then
                    ri.ResName = myReader("ResultName")
                End If
                'Legacy data stores the Result Stat Index as a string (or null) 
                'In this object, it is modeled as an integer
                'For backwards compatibility, treat null as statavg=1, "0" as statIDX=2 ... "4" as statidx=6
                If Not IsDBNull(myReader("ResultStatistic")) Then
                    ' Example: a stored "3" becomes StatIdx 4, and StoreParameters writes StatIdx
                    ' - 1 back as the string "3", so the value survives a round trip. A null
                    ' leaves the ResArrayItem default, AVG.
                    ri.StatIdx = 1 + Byte.Parse(myReader("ResultStatistic"))
                End If
                ri.Enable = myReader("ResultEnab")
                ri.ResLabel = myReader("ResultLabel")
                ResultsArray.Add(ri)
            Loop
        Catch ex As System.Exception
            ExceptionHandler("SetSelectedResultsArray ", ex, ErrModId)
        Finally
            ' State is a ConnectionState, so any nonzero state such as Open counts as True and the
            ' connection is closed.
            If DbPtr.State Then DbPtr.Close()
        End Try
        RegisterAllResults()
    End Sub

    ''' <summary>
    ''' Rebuilds colResultNames with one name for every ResultsArray entry, enabled or not: the
    ''' label if one is set, otherwise ResName, a dot and the column name that
    ''' GetStatColumnNameByIDX returns for StatIdx. RunTest names its data columns by the same rule,
    ''' but only for enabled entries.
    ''' </summary>
    Public Sub RegisterAllResults()
        Dim i As Short
        Dim rname As String

        colResultNames.Clear()
        For i = 0 To ResultsArray.Count - 1
            If ResultsArray(i).ResLabel = "" Then
                rname = ResultsArray(i).ResName & "." & ResultNet.GetStatColumnNameByIDX(ResultsArray(i).StatIdx)
            Else
                rname = ResultsArray(i).ResLabel
            End If
            colResultNames.Add(New ResultName(rname))
        Next
    End Sub

    ''' <summary>
    ''' Walks SweepVals(SwpIdx) and applies each value according to the slot's parameter type. When
    ''' MultiSweep is False it runs the test once per value and writes one row; when True it calls
    ''' itself for slot 0 with the current value as sw2. Example: 3 outer values and 4 inner values
    ''' fill rows 0-3, then 4-7, then 8-11.
    ''' </summary>
    Private Sub DoRunSweep(ByRef rslt As ResultNet, ByRef SwpIdx As Short, ByRef MultiSweep As Boolean, Optional ByRef sw2 As Object = Nothing)
        Dim sv As Object
        Dim ri As Short          'results Curve ID
        Dim i As Short          'sweep index
        Dim ci As Short     'Curve index - Iterates over MRChannel or DCChannel
        Dim j As Short
        Dim ResEnabCnt As Short
        Dim rv As Single
        Dim sw1 As Object
        Dim CurTest As TestShell
        Dim OrigProdMode As Boolean
        Dim OrigNetState As Boolean
        Dim s1 As String
        Dim prVal As String = ""
        Dim PRaddr As String

        ' Saved before the Try and restored after it, so ProductionMode goes back to its old value
        ' even when the sweep throws partway through.
        OrigProdMode = Quasi.ProductionMode
        Try
            OrigNetState = OptParams.NetworkOffline

            ci = 0
            ' Fails with an exception, caught below, if _Test is not a key of TestListLegacy.
            CurTest = Quasi.TestListLegacy(_Test)
            For i = 0 To SweepVals(SwpIdx).Count - 1
                If Quasi.AbortTest Then Exit For
                ' A pass over slot 0 is capped at NumPointsPerSeries and a pass over slot 1
                ' at NumSeries. This keeps the writes inside the NumPointsPerSeries *
                ' NumSeries rows that RunTest preallocated.
                If (SwpIdx = 1 And i >= NumSeries) Or (SwpIdx = 0 And i >= NumPointsPerSeries) Then Exit For
                sv = SweepVals(SwpIdx)(i)
                Select Case SweepArray(SwpIdx).GenParameter
                    Case BiasString
                        ' Discrete bias entries are strings, so CDbl must be able to parse them in
                        ' the current culture.
                        CurHdw.SetBias(CurHdw.MRChannel, CDbl(sv))
                        sw1 = CDbl(sv)
                    Case PreampRegString
                        prVal = sv
                        ' The value is "Addr,Val" in hex. For "1A,3F", ParseNext takes "1A" off
                        ' the front and leaves "3F" in prVal, so register 1A is set to 3F and the
                        ' axis records 63.
                        PRaddr = UTILS.ParseNext(prVal, ",")
                        TConfig.PreampIC.SetRegister(Short.Parse(PRaddr, System.Globalization.NumberStyles.HexNumber), Short.Parse(prVal, System.Globalization.NumberStyles.HexNumber))
                        sv = (Integer.Parse(prVal, System.Globalization.NumberStyles.HexNumber))
                        sw1 = sv
                    Case Else
                        If (CustomStress.IsStressByName(SweepArray(SwpIdx).GenParameter)) Then
                            ' The stress is applied through a command string in the form "()" +
                            ' name + "@" + value, together with the settings saved at the start of
                            ' the run.
                            CustomStress.RunExternalCustomStress(lStressParamsSaved, "", "()" & SweepArray(SwpIdx).GenParameter & "@" & sv)
                            sw1 = sv
                        Else
                            ' sw1 starts as the raw sweep value and is handed to
                            ' NormParams.GetAdaptParam2 along with the test and parameter name
                            ' before the parameter is written.
                            sw1 = sv
                            'set the test variable and add the test result
                            NormParams.GetAdaptParam2(CurTest.TestID, CurTest.Setup, SweepArray(SwpIdx).GenParameter, sw1)
                            ' A parameter name of "[]" means there is nothing to write. Otherwise
                            ' sv is read back after the write, so the axis column shows the value
                            ' the test actually holds.
                            If SweepArray(SwpIdx).GenParameter <> "[]" Then
                                TestParameter(CurTest, SweepArray(SwpIdx).GenParameter) = sv
                            End If
                            If SweepArray(SwpIdx).GenParameter <> "[]" Then
                                sv = TestParameter(CurTest, SweepArray(SwpIdx).GenParameter)
                            End If
                        End If
                End Select

                ' Innermost level: take the other slot's current value as sw2 for the second axis
                ' column. A custom stress there keeps the passed-in sw2. A slot that is Off but
                ' still names a parameter also has its current value recorded.
                If MultiSweep = False Then
                    'Parameters are restored at end of sweep, including:
                    '   preconditioning stress 
                    '   test stress
                    '   test parameters
                    Select Case SweepArray(1 - SwpIdx).GenParameter
                        Case BiasString
                            sw2 = CurHdw.GetBias(CurHdw.MRChannel)
                        Case PreampRegString
                            sw2 = MultiSweepRegVal
                        Case Else
                            If (Not CustomStress.IsStressByName(SweepArray(1 - SwpIdx).GenParameter)) Then
                                If SweepArray(1 - SwpIdx).GenParameter <> "[]" Then
                                    sw2 = TestParameter(CurTest, SweepArray(1 - SwpIdx).GenParameter)
                                End If
                            End If
                    End Select
                    ' The per-point stress runs after the sweep value is applied and before the
                    ' measurement.
                    Stress.RunStress2(clsStress.StressMode.strRunStress)

                    Quasi.ProductionMode = True         'we increase the progress bar counter here
                    CurTest.RunTest()
                    Quasi.ProductionMode = OrigProdMode
                    ' LogIndividualInProduction is stored as a number; any nonzero value logs
                    ' every single run of the swept test.
                    If CBool(CInt(OptParams.LogIndividualInProduction)) Then Quasi.LogResults2(CurTest.TestPtr, 0, 1, 1, True)


                    'Read out results for all active radio buttons
                    'typically there will only be one but putting in a loop for generality
                    ri = 0
                    ' j counts only enabled results, so the k-th enabled entry goes into column k,
                    ' matching the order in which RunTest added the columns.
                    j = -1

                    ' Advanced once per measured point before any writes, keeping rows in step
                    ' with the preallocated table.
                    rsUbound += 1S
                    For ri = 0 To ResultsArray.Count - 1
                        If ResultsArray(ri).Enable Then
                            j += 1S
                            Try
                                If (CurTest.NETOBJ) Then
                                    ' .NET test objects hold the result in colResults(0) and
                                    ' others in colResults(1); StatIdx - 1 turns the one-based
                                    ' index into the statistic index that GetResultStatistic is
                                    ' given.
                                    rv = CType(CurTest.TestPtr.colResults(0).GetResultStatistic(ResultsArray(ri).ResName, ResultsArray(ri).StatIdx - 1), Single)
                                Else
                                    rv = CType(CurTest.TestPtr.colResults(1).GetResultStatistic(ResultsArray(ri).ResName, ResultsArray(ri).StatIdx - 1), Single)
                                End If
                            Catch ex As System.Exception
                                ' A failed lookup stores the fixed value 10000000 in that cell,
                                ' and the sweep carries on with the next result.
                                rv = 10000000.0F
                            End Try
                            rslt.Data.Rows(rsUbound).Item( _
                                     CInt(j)) = rv
                        End If
                    Next


                    'Update the parameter columns to capture current state
                    Dim avals(1) As Object

                    ' Whatever slot is being walked, column Count-2 always receives slot 0's value
                    ' and Count-1 slot 1's, matching the header order set in RunTest.
                    If SwpIdx = 0 Then
                        avals(0) = sv              ' We want these in reverse order so that primary sweep 
                        avals(1) = sw2       ' axis is first in spreadsheet
                    ElseIf SwpIdx = 1 Then
                        avals(0) = sw2       ' axis is first in spreadsheet
                        avals(1) = sv              ' We want these in reverse order so that primary sweep
                    End If
                    'replace zeros with 1.0e-7. Zeros screw up the scaling in the spreadsheet
                    If IsNumeric(avals(0)) Then
                        If (avals(0) = 0) Then avals(0) = 0.0000001
                    End If
                    If IsNumeric(avals(1)) Then
                        If (avals(1) = 0) Then avals(1) = 0.0000001
                    End If
                    ' The last two columns are the axis columns that RunTest added after the
                    ' result columns.
                    rslt.Data.Rows(rsUbound).Item(rslt.Data.Columns.Count - 2) = avals(0)
                    rslt.Data.Rows(rsUbound).Item(rslt.Data.Columns.Count - 1) = avals(1)

                    ' Tells the plot how many result sets exist, which row was just filled and how
                    ' many points make up a series.
                    RaiseNewDataAvailable(colResults.Count, CInt(rsUbound), NumPointsPerSeries, -1S)
                Else
                    ' prVal still holds the hex register value parsed above, so the inner pass can
                    ' report it as MultiSweepRegVal.
                    If SweepArray(SwpIdx).GenParameter = PreampRegString Then MultiSweepRegVal = Short.Parse(prVal, System.Globalization.NumberStyles.HexNumber)
                    ' The inner pass always walks slot 0 without recursing further, and the
                    ' current outer value goes in as sw2.
                    DoRunSweep(rslt, 0S, False, sv)
                End If
                ci += 1S
                ' Progress is the index of the last row written over the total number of rows:
                ' after row 5 of 12 it is 5 / 12 = 0.417.
                gStatus(Me) = rsUbound / rslt.Data.Rows.Count
            Next

        Catch ex As System.Exception
            ExceptionHandler("DoRunSweep ", ex, ErrModId)
        End Try
        Quasi.ProductionMode = OrigProdMode
    End Sub

    ''' <summary>
    ''' One saved test-parameter value per sweep slot, filled when saving and used when restoring.
    ''' </summary>
    Dim SavedParamValues() As Object
    ''' <summary>
    ''' With DoSave True, captures the current state of every enabled slot's target; with False,
    ''' writes it back. RunTest saves before the sweep and restores in its Finally block. A bias
    ''' slot keeps the read bias, and a preamp slot the whole register image, all of which is
    ''' restored. A plain test parameter keeps its value. Custom stresses are left to CustomStress's
    ''' own store and restore.
    ''' </summary>
    Private Sub SaveRestoreTestParameters(ByVal DoSave As Boolean)
        Dim pIdx As Short
        Dim rIDX As Short

        ' Resized on every call with Preserve, so the values captured by the save call are still
        ' there for the restore call.
        ReDim Preserve SavedParamValues(0 To SweepArray.Count - 1)
        Try
            If Not DoSave Then
                For pIdx = 0 To SweepArray.Count - 1
                    ' Off is 0 and so counts as False; FixedStep and Discrete count as True.
                    If SweepArray(pIdx).GenSweepOption Then
                        Select Case SweepArray(pIdx).GenParameter
                            Case BiasString
                                CurHdw.SetBias(CurHdw.MRChannel, SavedReadBias)
                            Case PreampRegString
                                ' Writes back every register captured at save time, not only the
                                ' swept one, parsing the stored hex address and value.
                                For rIDX = 0 To PreampRegTable.Rows.Count - 1
                                    'reset register to original values
                                    TConfig.PreampIC.SetRegister(Short.Parse(PreampRegTable.Rows(rIDX).Item(0), System.Globalization.NumberStyles.HexNumber), Short.Parse(PreampRegTable.Rows(rIDX).Item(1), System.Globalization.NumberStyles.HexNumber))
                                Next
                            Case Else
                                If Not (CustomStress.IsStressByName(SweepArray(pIdx).GenParameter)) Then
                                    If SweepArray(pIdx).GenParameter <> "[]" Then
                                        TestParameter(Quasi.TestListLegacy(Test), SweepArray(pIdx).GenParameter) = SavedParamValues(pIdx)
                                    End If
                                End If
                        End Select
                    End If
                Next
            Else    'Saving
                For pIdx = 0 To SweepArray.Count - 1
                    If SweepArray(pIdx).GenSweepOption Then
                        Select Case SweepArray(pIdx).GenParameter
                            Case BiasString
                                SavedReadBias = CurHdw.GetReadBias(CurHdw.MRChannel)
                            Case PreampRegString
                                TConfig.PreampIC.ReadRegImgNET(PreampRegTable)
                            Case Else
                                If Not (CustomStress.IsStressByName(SweepArray(pIdx).GenParameter)) Then
                                    If SweepArray(pIdx).GenParameter <> "[]" Then
                                        SavedParamValues(pIdx) = TestParameter(Quasi.TestListLegacy(Test), SweepArray(pIdx).GenParameter)
                                    Else
                                        ' "[]" stores 0 so the slot has a value, but restore skips
                                        ' "[]", so it is never written back.
                                        SavedParamValues(pIdx) = 0S
                                    End If
                                End If
                        End Select
                    End If
                Next
            End If
        Catch ex As Exception
            ExceptionHandler("SaveRestoreTestParameters", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Read bias captured at save time and set again on restore.
    ''' </summary>
    Dim SavedReadBias As Single
    ''' <summary>
    ''' Rebuilds both value lists from SweepArray. A fixed-step slot steps from From toward To, with
    ''' the sign of the step set by the direction. A discrete slot splits its ";" list into string
    ''' entries. An Off slot stays empty. Both counts are then raised to at least 1. The state
    ''' variable records which stage failed for the error message.
    ''' </summary>
    Private Sub SetSweepValArray()
        Dim first As Single     'first value in range
        Dim last As Single      'last value in range
        Dim inc As Single       'step size in range
        Dim SwV As Single       'Current sweep value
        Dim S2V As Single       'Current sweep2 value
        Dim cnt As Single       'current series being added
        Dim x As Short
        Dim y As Short
        Dim Swp As String
        Dim mypts As Single
        Dim state As Int16

        Try
            state = 1

            SweepVals(0).Clear()
            SweepVals(1).Clear()
            NumPointsPerSeries = 0S
            NumSeries = 0S

            For Cidx As Short = 0 To 1
                If SweepArray(Cidx).GenSweepOption = swArrayItem.SwOption.FixedStep Then
                    first = SweepArray(Cidx).GenFrom
                    last = SweepArray(Cidx).GenTo
                    If (first > last) Then
                        inc = -Math.Abs(SweepArray(Cidx).GenInc)
                        mypts = CSng(Math.Abs((first - last) / inc))
                    Else
                        inc = Math.Abs(SweepArray(Cidx).GenInc)
                        mypts = CSng(Math.Abs((last - first) / inc))
                    End If
                    state = 2
                    'This generates a list that might be a slight bit short of the last point
                    'That's ok. In that case, you don't include it at all
                    y = 0
                    ' Each point is computed as first + y * inc rather than summed, so rounding
                    ' does not build up. Example: 0 to 1 with step 0.3 gives 0, 0.3, 0.6 and 0.9,
                    ' and 5 to 1 with step 2 gives 5, 3, 1. A step of 0 makes both conditions
                    ' False, so the list is empty.
                    Do While ((inc > 0 And first + y * inc <= last) _
                              Or (inc < 0 And first + y * inc >= last))
                        SwV = first + y * inc

                        'If we are sweeping Bias and the sweep range (From and to) straddles the threshold of switching
                        ' from 20mA bias to 100mA bias, prune the sweep array to exclude values <= 20mA
                        'This is somewhat of a hack, but I'm not sure what other option we have. Since you cannot
                        'set DC bias to 100mA, sweeping between 0 and 100 will result in all test values being 
                        ' the same (which might actually be useful). Allowing results to break (autoscale) that
                        ' graph (as well as throw a whole slew of errors) seems to be the better alternative.
                        If SweepArray(Cidx).GenParameter = BiasString Then
                            ' Example: sweeping bias from 0 to 100 in steps of 10 drops 0, 10 and
                            ' 20 and keeps 30 to 100; a range from 0 to 20 keeps every point.
                            If (Math.Abs(first) > 20 Or Math.Abs(last) > 20) And Math.Abs(SwV) <= 20 Then

                            Else
                                SweepVals(Cidx).Add(SwV)
                            End If
                        Else
                            SweepVals(Cidx).Add(SwV)
                        End If
                        y = y + 1S
                    Loop

                ElseIf SweepArray(Cidx).GenSweepOption = swArrayItem.SwOption.Discrete Then
                    state = 3
                    Swp = SweepArray(Cidx).GenDiscrete
                    y = 0
                    ' Example: "1;2;5" yields three string entries, "1", "2" and "5"; the loop
                    ' ends when ParseNext has used up the whole string.
                    Do While Swp <> ""
                        SweepVals(Cidx).Add(UTILS.ParseNext(Swp, ";"))
                        y = y + 1S
                    Loop
                End If
                If Cidx = 0 Then
                    NumPointsPerSeries = SweepVals(Cidx).Count
                Else
                    NumSeries = SweepVals(Cidx).Count
                End If
            Next
            state = 4
            ' An empty or Off axis still counts as one point, so RunTest allocates a whole number
            ' of rows and a one-dimensional sweep has one series.
            If NumPointsPerSeries < 1S Then NumPointsPerSeries = 1S
            If NumSeries < 1S Then NumSeries = 1S
        Catch ex As System.Exception
            ExceptionHandler("Sweep Test:SetSweepValArray " & state.ToString, ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the From and To end points of fixed-step slots: bias through DCChannel.ValidateBias,
    ''' custom stresses through ValidateStressParameter. Each end point is assigned back from ftVal
    ''' after its check. Preamp and plain test parameters are not checked, and discrete slots are
    ''' left to ValidateDiscreteParameters. Every check runs even after one fails, so each bad value
    ''' is reported.
    ''' </summary>
    Public Function ValidateSweepParameters() As Boolean
        Dim msg As String
        Dim style As MsgBoxStyle
        Dim caption As String
        Dim defaultmsgresp As Integer
        Dim ftVal As Object
        Dim swpi As Integer

        Try
            ValidateSweepParameters = True
            For swpi = 0 To 1
                If SweepArray(swpi).GenSweepOption = swArrayItem.SwOption.FixedStep Then
                    Select Case SweepArray(swpi).GenParameter
                        Case BiasString
                            ftVal = SweepArray(swpi).GenFrom
                            If Not ChanMan.DCChannel.ValidateBias(ftVal, "clsSweepTest: SweepFrom") Then
                                ValidateSweepParameters = False
                            End If
                            SweepArray(swpi).GenFrom = ftVal
                            ftVal = SweepArray(swpi).GenTo
                            If Not ChanMan.DCChannel.ValidateBias(ftVal, "clsSweepTest: SweepTo") Then
                                ValidateSweepParameters = False
                            End If
                            SweepArray(swpi).GenTo = ftVal
                        Case PreampRegString
                        Case Else
                            If (CustomStress.IsStressByName(SweepArray(swpi).GenParameter)) Then
                                ftVal = SweepArray(swpi).GenFrom
                                If Not CustomStress.ValidateStressParameter(0, ftVal, SweepArray(swpi).GenParameter, "") Then
                                    ValidateSweepParameters = False
                                End If
                                SweepArray(swpi).GenFrom = ftVal
                                ftVal = SweepArray(swpi).GenTo
                                If Not CustomStress.ValidateStressParameter(0, ftVal, SweepArray(swpi).GenParameter, "") Then
                                    ValidateSweepParameters = False
                                End If
                                SweepArray(swpi).GenTo = ftVal
                            End If
                    End Select
                End If
            Next
        Catch ex As Exception
            ExceptionHandler("ValidateSweepParameters", ex, ErrModId)
            ValidateSweepParameters = False
        End Try
    End Function
    ''' <summary>
    ''' The discrete counterpart of ValidateSweepParameters: each ";"-separated value of a discrete
    ''' sweep is checked like a fixed-step end point, and the list is written back with any value
    ''' the validator changed.
    ''' </summary>
    Public Function ValidateDiscreteParameters() As Boolean
        Dim ftVal As Object
        Try
            ValidateDiscreteParameters = True
            For swpi As Integer = 0 To 1
                If SweepArray(swpi).GenSweepOption = swArrayItem.SwOption.Discrete Then
                    ' Empty entries are skipped but kept in the joined list, so "1;;2" keeps its
                    ' empty field. Bias entries pass through myCDbl and CStr, so the rewritten
                    ' list holds the numbers in their converted form.
                    Dim vals() As String = CStr(SweepArray(swpi).GenDiscrete).Split(";"c)
                    For i As Integer = 0 To vals.Length - 1
                        If vals(i).Trim = "" Then Continue For
                        ftVal = vals(i).Trim
                        Select Case SweepArray(swpi).GenParameter
                            Case BiasString
                                ftVal = myCDbl(CStr(ftVal))
                                If Not ChanMan.DCChannel.ValidateBias(ftVal, "clsSweepTest: Discrete") Then
                                    ValidateDiscreteParameters = False
                                End If
                            Case PreampRegString
                            Case Else
                                If CustomStress.IsStressByName(SweepArray(swpi).GenParameter) Then
                                    If Not CustomStress.ValidateStressParameter(0, ftVal, SweepArray(swpi).GenParameter, "") Then
                                        ValidateDiscreteParameters = False
                                    End If
                                End If
                        End Select
                        vals(i) = CStr(ftVal)
                    Next
                    SweepArray(swpi).GenDiscrete = String.Join(";", vals)
                End If
            Next
        Catch ex As Exception
            ExceptionHandler("ValidateDiscreteParameters", ex, ErrModId)
            ValidateDiscreteParameters = False
        End Try
    End Function
    ''' <summary>
    ''' Stops with False at the first of these: neither axis enabled, no result selections, no
    ''' enabled result. Otherwise it runs both parameter validators, so both report, and shows one
    ''' summary message if either fails. A missing test key only shows a message here; it does not
    ''' make the function return False.
    ''' </summary>
    Public Function ValidateTestParameters() As Boolean
        Dim myTest As String
        Dim OKtoRunTest As Boolean
        Dim msg As String
        Dim style As MsgBoxStyle
        Dim caption As String
        Dim defaultmsgresp As Integer

        Try
            ' The lookup only checks that the key exists; the ID itself is not used.
            myTest = Quasi.TestListLegacy(Test).TestID
        Catch ex As System.Exception
            msg = "Test: " & Test & " not currently available in Quasi software. Please verify setup parameters."
            style = MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal
            caption = "Quasi 97"
            defaultmsgresp = 0
            gUserMsgBox(msg, style, caption, defaultmsgresp)
        End Try

        If (SweepArray(0).GenSweepOption = swArrayItem.SwOption.Off And _
            SweepArray(1).GenSweepOption = swArrayItem.SwOption.Off) Then
            msg = "No sweep items enabled. Please check setup."
            style = MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal
            caption = "Quasi 97"
            defaultmsgresp = 0
            gUserMsgBox(msg, style, caption, defaultmsgresp)
            Return False
        End If

        If ResultsArray.Count = 0 Then
            msg = "No results selected. Please check setup."
            style = MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal
            caption = "Quasi 97"
            defaultmsgresp = 0
            gUserMsgBox(msg, style, caption, defaultmsgresp)
            Return False
        Else
            If ResultsArray.Find(Function(ri) ri.Enable) Is Nothing Then
                msg = "No results enabled. Please check setup."
                style = MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal
                caption = "Quasi 97"
                defaultmsgresp = 0
                gUserMsgBox(msg, style, caption, defaultmsgresp)
                Return False
            End If
        End If

        OKtoRunTest = True

        If Not ValidateSweepParameters() Then
            OKtoRunTest = False
        End If

        If Not ValidateDiscreteParameters() Then
            OKtoRunTest = False
        End If

        If Not OKtoRunTest Then
            msg = "One or More of the test parameters is not valid. Please check your setup and try again"
            style = MsgBoxStyle.Information Or MsgBoxStyle.SystemModal
            caption = "Quasi 97"
            defaultmsgresp = 0
            gUserMsgBox(msg, style, caption, defaultmsgresp)
        End If
        Return OKtoRunTest

    End Function

    ''' <summary>
    ''' Called when a test is changed, renamed or deleted. It re-resolves the swept test from its
    ''' stored ID and setup, and if that test is the one named by TestUniqueKey, switches to
    ''' Substitute. Without a substitute it switches to the first sweep-enabled test with another
    ''' key, or clears the selection if there is none. The result is then persisted and the result
    ''' selections reloaded.
    ''' </summary>
    Public Overrides Sub QuasiTestsUpdated(ByRef TestUniqueKey As String, ByRef Substitute As String)
        Try
            'This procedure is also called from main menu. In this case, the test info is stored using the unique key. In all other cases, mvarTestID and mvarTestSetup are updated.
            ' A sweep with no test yet (a new setup) matches the empty key NotifyTestUpdate passes
            ' and takes the first sweep enabled test below.
            Dim testix As Short

            ' _Test is set directly rather than through the property, so this refresh does not
            ' rebuild the sweep values.
            Dim tn As TestShell = Quasi.TestObj(mvarSweepTestID, mvarSweepTestSetup)
            If Not tn Is Nothing Then
                _Test = tn.Key
            Else
                _Test = ""
            End If

            If Test = TestUniqueKey Then
                If Substitute <> "" Then
                    Test = Substitute
                Else
                    'no substitute provided, and current test has been deleted. Pick the next prioirity sweep enabled test on the list
                    For testix = 0 To Quasi.TestListLegacy.Count - 1
                        If Not Quasi.TestListLegacy.Values(testix).TestPtr Is Nothing Then
                            ' Only tests whose FeatureVector has the SweepEnab bit set can be
                            ' swept, and the test being replaced is excluded.
                            If (Quasi.TestListLegacy.Values(testix).TestPtr.FeatureVector And TestFeatures.SweepEnab) <> 0 And Quasi.TestListLegacy.Values(testix).Key <> TestUniqueKey Then
                                Test = Quasi.TestListLegacy.Values(testix).Key
                                Exit For
                            End If
                        End If
                    Next testix
                    ' testix reaches Count only when the loop finished without Exit For, meaning
                    ' no other sweep-enabled test was found.
                    If testix >= Quasi.TestListLegacy.Count Then
                        _Test = ""
                        mvarSweepTestID = ""
                        mvarSweepTestSetup = 0
                    End If
                End If
            End If
            ' work aroud for bug in main menu. main menu is passing wrong key (index v. actual key)
            tn = Quasi.TestObj(mvarSweepTestID, mvarSweepTestSetup)
            If Not tn Is Nothing Then
                Test = tn.Key
            End If

            ' Persisting here keeps the database in step with any change of the swept test's ID or
            ' setup made above.
            StoreParameters()
            SetSelectedResultsArray()
        Catch ex As Exception
            ExceptionHandler("clsSweepTest:QuasiTestsUpdated", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Opens its own connection to the given database file and returns every Setup number above
    ''' zero in SweepTest. An empty path gives an empty list, and on an error the list holds
    ''' whatever was read before the failure.
    ''' </summary>
    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Dim TstList As New List(Of Short)
        Dim TstTestID As String
        Dim TstSetup As Short
        Dim TstCon As OleDbConnection       'local db connection object. Should NOT be the DB Persistent connection object!
        Dim tstCmd As OleDbCommand
        Dim tstdatReader As OleDbDataReader
        Dim MyDBProvider As New OleDbConnectionStringBuilder With {.Provider = "Microsoft.ACE.OLEDB.12.0"}

        If NewDBase = "" Then Return TstList
        TstCon = New OleDbConnection
        MyDBProvider.DataSource = NewDBase
        TstCon.ConnectionString = MyDBProvider.ConnectionString

        Try
            TstCon.Open()
            If TstList Is Nothing Then Exit Function
            tstCmd = New OleDbCommand("SELECT Setup FROM SweepTest", TstCon)
            tstdatReader = tstCmd.ExecuteReader()

            Do While tstdatReader.Read()
                If tstdatReader("Setup") > 0S Then TstList.Add(CShort(tstdatReader("Setup")))
            Loop
        Catch ex As Exception
            ExceptionHandler("CheckRecords ", ex, ErrModId)
        Finally
            If TstCon.State Then TstCon.Close()
        End Try
        Return TstList
    End Function

    ''' <summary>
    ''' Drops every stored result set and tells listeners, passing on whether the plot should
    ''' refresh.
    ''' </summary>
    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    ''' <summary>
    ''' Deletes this setup's sweep row and all its result selections, then the stress records. It
    ''' then sets the connection to Nothing, so later store and restore calls do nothing until
    ''' SetDBase is called again.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        Try
            Dim myCmd As OleDbCommand

            myCmd = New OleDbCommand("DELETE * FROM SweepTest WHERE Setup=" & Setup, DbPtr)
            DbPtr.Open()
            myCmd.ExecuteNonQuery()
            myCmd.CommandText = "DELETE * FROM SweepResults WHERE Setup=" & Setup.ToString
            myCmd.ExecuteNonQuery()
        Catch ex As System.Exception
            ExceptionHandler("RemoveRecord ", ex, ErrModId)
        Finally
            DbPtr.Close()
        End Try
        Stress.DeleteStressFromDB()
        PreConditioning.DeleteStressFromDB()
        DbPtr = Nothing
    End Sub

    ''' <summary>
    ''' Loads the sweep row for this setup, if there is one, into both slots, the plot options and
    ''' the swept test's ID and setup; the key is resolved without the Test setter. It then reloads
    ''' the result selections and restores both stresses under this test's ID. With no matching row,
    ''' the current settings stay.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim myReader As OleDbDataReader
        Dim myCmd As OleDbCommand

        ' Protection for calls from NetworkConnection
        If DbPtr Is Nothing Then Exit Sub
        Try
            DbPtr.Open()
            myCmd = New Data.OleDb.OleDbCommand("SELECT * FROM SweepTest WHERE Setup=" & Setup.ToString, DbPtr)
            myReader = myCmd.ExecuteReader()
            If myReader.Read() Then
                If Not IsDBNull(myReader("Sweep1ParamName")) Then SweepArray(0).GenParameter = myReader("Sweep1ParamName")
                SweepArray(0).GenFrom = myReader("Sweep1From")
                SweepArray(0).GenTo = myReader("Sweep1To")
                SweepArray(0).GenInc = myReader("Sweep1Inc")
                If Not IsDBNull(myReader("Sweep1Discrete")) Then SweepArray(0).GenDiscrete = myReader("Sweep1Discrete")
                ' Sweep1Enable False means Off; when it is True, Sweep1DiscreteEnable chooses
                ' Discrete or FixedStep. StoreParameters writes the same pair of flags.
                If myReader("Sweep1Enable") Then
                    If myReader("Sweep1DiscreteEnable") Then
                        SweepArray(0).GenSweepOption = swArrayItem.SwOption.Discrete
                    Else
                        SweepArray(0).GenSweepOption = swArrayItem.SwOption.FixedStep
                    End If
                Else
                    SweepArray(0).GenSweepOption = swArrayItem.SwOption.Off
                End If
                If Not IsDBNull(myReader("Sweep2ParamName")) Then SweepArray(1).GenParameter = myReader("Sweep2ParamName")
                SweepArray(1).GenFrom = myReader("Sweep2From")
                SweepArray(1).GenTo = myReader("Sweep2To")
                SweepArray(1).GenInc = myReader("Sweep2Inc")
                If Not IsDBNull(myReader("Sweep2Discrete")) Then SweepArray(1).GenDiscrete = myReader("Sweep2Discrete")
                If myReader("Sweep2Enable") Then
                    If myReader("Sweep2DiscreteEnable") Then
                        SweepArray(1).GenSweepOption = swArrayItem.SwOption.Discrete
                    Else
                        SweepArray(1).GenSweepOption = swArrayItem.SwOption.FixedStep
                    End If
                Else
                    SweepArray(1).GenSweepOption = swArrayItem.SwOption.Off
                End If
                ResultToGraph = CShort(myReader("ResultToGraph"))
                mvarSweepTestID = myReader("TestName")
                mvarSweepTestSetup = CShort(myReader("TestSetup"))
                TwoDPlot = CBool(myReader("TwoDPlot"))
                ' If the stored test no longer exists, the key is cleared, but the stored ID and
                ' setup are kept.
                Dim tn As TestShell = Quasi.TestObj(mvarSweepTestID, mvarSweepTestSetup)
                If Not tn Is Nothing Then
                    _Test = tn.Key
                Else
                    _Test = ""
                End If
            End If
        Catch ex As System.Exception
            ExceptionHandler("RestoreParameters ", ex, ErrModId)
        Finally
            If DbPtr.State Then DbPtr.Close()
        End Try
        SetSelectedResultsArray()
        PreConditioning.RestoreParameters(TestID, 0)
        Stress.RestoreParameters(TestID, 0)
    End Sub

    ''' <summary>
    ''' Replaces this setup's stored data: deletes the sweep row and writes a new one if a test is
    ''' selected, then rewrites every result selection for the current test. Both stresses are
    ''' stored afterwards, even if the database part failed.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        Dim myCmd As OleDbCommand
        Dim i As Short

        ' Protection for calls from NetworkConnection
        If DbPtr Is Nothing Then Exit Sub
        Try
            myCmd = New Data.OleDb.OleDbCommand("DELETE * FROM SweepTest WHERE Setup=" & Setup.ToString, DbPtr)
            DbPtr.Open()
            myCmd.ExecuteNonQuery()
            ' Filled after the delete, so the table is empty apart from its schema, and the row
            ' added next becomes row 0; the command builder produces the insert used by Update.
            Dim da As New OleDbDataAdapter("SELECT * FROM SweepTest WHERE Setup=" & Setup.ToString, DbPtr)
            Dim cb As New OleDbCommandBuilder(da) With {.QuotePrefix = "[", .QuoteSuffix = "]"}
            Dim dt As New DataTable
            da.Fill(dt)            'existing items go here and are updated
            da.InsertCommand = cb.GetInsertCommand()
            'TestID =0 is SweepTest.
            If mvarSweepTestID <> "" Then
                dt.Rows.Add()
                With dt.Rows(0)
                    .Item("Sweep1ParamName") = SweepArray(0).GenParameter
                    .Item("Sweep1From") = SweepArray(0).GenFrom
                    .Item("Sweep1To") = SweepArray(0).GenTo
                    .Item("Sweep1Inc") = SweepArray(0).GenInc
                    .Item("Sweep1Discrete") = SweepArray(0).GenDiscrete
                    ' Off turns into False and the other two options into True; the discrete flag
                    ' next to it tells Discrete from FixedStep.
                    .Item("Sweep1Enable") = CBool(SweepArray(0).GenSweepOption)
                    .Item("Sweep1DiscreteEnable") = (SweepArray(0).GenSweepOption = swArrayItem.SwOption.Discrete)
                    .Item("Sweep2ParamName") = SweepArray(1).GenParameter
                    .Item("Sweep2From") = SweepArray(1).GenFrom
                    .Item("Sweep2To") = SweepArray(1).GenTo
                    .Item("Sweep2Inc") = SweepArray(1).GenInc
                    .Item("Sweep2Discrete") = SweepArray(1).GenDiscrete
                    .Item("Sweep2Enable") = CBool(SweepArray(1).GenSweepOption)
                    .Item("Sweep2DiscreteEnable") = (SweepArray(1).GenSweepOption = swArrayItem.SwOption.Discrete)
                    .Item("TestName") = mvarSweepTestID
                    .Item("TestSetup") = mvarSweepTestSetup
                    .Item("TwoDPlot") = TwoDPlot
                    .Item("ResultToGraph") = CInt(ResultToGraph)
                    .Item("setup") = CInt(Setup)
                End With
                da.Update(dt)
            End If

            ' Uses the same filter as SetSelectedResultsArray, so the rows loaded there are
            ' exactly those replaced here.
            myCmd.CommandText = "DELETE * FROM SweepResults WHERE Setup=" & Setup & " AND TestID=? AND TestSetup=" & mvarSweepTestSetup
            myCmd.Parameters.Clear()
            myCmd.Parameters.AddWithValue("@TestID", If(mvarSweepTestID, ""))
            myCmd.ExecuteNonQuery()
            ' SortIndex records each entry's position, and StatIdx - 1 is written as a string to
            ' match the format that SetSelectedResultsArray parses. The three "?" placeholders are
            ' filled in order: TestID, ResultName, ResultLabel.
            For i = 0 To ResultsArray.Count - 1
                myCmd.CommandText = "INSERT INTO SweepResults (TestID,TestSetup,ResultName,ResultStatistic,ResultEnab,ResultLabel,SortIndex,Setup) VALUES (?, " &
                    mvarSweepTestSetup & ", ?, '" &
                    CStr(ResultsArray(i).StatIdx - 1) & "', " &
                    CStr(ResultsArray(i).Enable) & ",?," & i.ToString & "," & Setup & ")"
                myCmd.Parameters.Clear()
                myCmd.Parameters.AddWithValue("@TestID", If(mvarSweepTestID, ""))
                myCmd.Parameters.AddWithValue("@ResultName", If(ResultsArray(i).ResName, ""))
                myCmd.Parameters.AddWithValue("@ResultLabel", If(ResultsArray(i).ResLabel, ""))
                myCmd.ExecuteNonQuery()
            Next
        Catch ex As System.Exception
            ExceptionHandler("StoreParameters ", ex, ErrModId)
        Finally
            If DbPtr.State Then DbPtr.Close()
        End Try
        PreConditioning.StoreParameters()
        Stress.StoreParameters()
    End Sub

    ''' <summary>
    ''' Spins through nested loops drawing random numbers, reports progress from the outer counter
    ''' and stops as soon as AbortTest is set, then resets progress to zero.
    ''' </summary>
    Private Sub RunTest2()
        Dim d As Integer        'Amount of processor time to eat
        Dim rng As Random
        Dim myt As Date
        Dim v As Integer
        Dim rv As Single

        myt = DateTime.Now()
        rng = New Random(myt.Millisecond)
        For v = 0 To 100000
            For d = 0 To 100000
                rv = CSng(rng.NextDouble * 1000)

                If AbortTest Then Exit For
            Next
            gStatus(Me) = v / 1000000
            If AbortTest Then Exit For
        Next
        gStatus(Me) = 0.0F
    End Sub

    ''' <summary>
    ''' Runs the configured sweep as one result set. It checks the head, the test and the setup,
    ''' then saves dual-channel mode, the swept parameters and all stress settings. It builds the
    ''' result table with one column per enabled result plus two axis columns and preallocates the
    ''' rows. It runs preconditioning, then DoRunSweep, then computes statistics, grades and logs.
    ''' The Finally block restores everything in reverse order, but only once the saving has begun.
    ''' </summary>
    Public Overrides Sub RunTest()
        Dim tmpResult As New ResultNet
        Dim ResEnabCnt As Short
        Dim PreHeatStartTimer As New CStopWatchMM
        Dim i As Short
        Dim j As Short
        Dim cname As String
        Dim rv As Single
        Dim CurTest As TestShell
        Dim origDual As Short
        Dim runStarted As Boolean = False

        Try
            ' Nothing runs without a current head or a selected test.
            If Quasi.CurrentHead = -1 Or Test = "" Then Exit Sub

            CurTest = Quasi.TestListLegacy(Test)
            If Not CurTest.isRunTestAllowed(False) Then Exit Sub

            If Not ValidateTestParameters() Then Exit Sub

            Quasi.TestListLegacy(Test).TestPtr.clearresults()
            RaiseEvent InitTestForms()
            If CBool(CInt(OptParams.AutoClearResults)) Then
                ClearResults(False)
            End If

            NormParams.InitTest2(TestID, Setup)
            NormParams.GetAdaptParam2(TestID, Setup, "", 0)
            ' runStarted is set right before the first state change, so an early exit or exception
            ' before this point skips the restore in Finally.
            origDual = CShort(CurHdw.DualChanMode)
            runStarted = True
            CurHdw.DualChanMode = False
            ' Save order is test parameters, preconditioning, custom stress, stress; the Finally
            ' block undoes them in the reverse order.
            SaveRestoreTestParameters(True)
            PreConditioning.RunStress2(clsStress.StressMode.strStoreParams)
            CustomStress.StoreCustomStressParameters(lStressParamsSaved)
            Stress.RunStress2(clsStress.StressMode.strStoreParams)
            gModMain.PreHeatTimerJoin()

            ' AddParameters also clears any existing parameters first.
            tmpResult.AddParameters(colParameters)
            tmpResult.AddParameter("Test", Quasi.TestListLegacy(Test).TestID & "." & Quasi.TestListLegacy(Test).UserName)
            tmpResult.AddStressParameters(Stress, Stress.ID)
            tmpResult.AddStressParameters(PreConditioning, PreConditioning.ID)
            ' Temporary values; SetSweepValArray below recomputes both counts from the current
            ' settings.
            NumPointsPerSeries = 1
            NumSeries = 1

            ' Inserted at index 0 so the newest run is colResults(0); its Tag carries the series
            ' count that GetSeriesColor spreads hues over.
            colResults.Insert(0, tmpResult)
            PreHeatStartTimer.Reset()
            tmpResult.AddInfo2(Me, CSng(PreHeatStartTimer.ElapsedTimems) / 1000, Quasi.CurInfo)
            SetSweepValArray()
            tmpResult.Data.Columns.Clear()
            tmpResult.Tag = NumSeries
            'Add all the curves for each radio button that is enabled and setup for curve data
            'NOTE- multiple radio buttons can be selected at once and this code accomodates that
            'However this could be a little complex for the operator


            'Add Results table. Results table is the y-axis variable
            ResEnabCnt = Nothing
            ' One data column and one Results row per enabled selection, in list order; DoRunSweep
            ' writes its columns in this same order.
            For i = 0 To ResultsArray.Count - 1
                If ResultsArray(i).Enable Then
                    If ResultsArray(i).ResLabel = "" Then
                        cname = ResultsArray(i).ResName & "." & ResultNet.GetStatColumnNameByIDX(ResultsArray(i).StatIdx)
                    Else
                        cname = ResultsArray(i).ResLabel
                    End If
                    tmpResult.Results.Rows.Add(New Object() {cname})
                    tmpResult.Data.Columns.Add(cname)
                    ResEnabCnt += 1S
                End If
            Next

            'Last two columns hold the sweep parameter values
            tmpResult.Data.Columns.Add(SweepArray(0).GenParameter, GetType(String))
            ' A DataTable cannot hold two columns with the same name, so when both axes sweep the
            ' same parameter the second column gets "_1" added.
            If (SweepArray(0).GenParameter = SweepArray(1).GenParameter) Then
                tmpResult.Data.Columns.Add(SweepArray(1).GenParameter & "_1", GetType(String))
            Else
                tmpResult.Data.Columns.Add(SweepArray(1).GenParameter, GetType(String))
            End If

            ' Example: 4 inner points and 3 outer series give 12 empty rows; a one-dimensional
            ' sweep has a count of 1 on its other axis.
            For j = 0 To NumPointsPerSeries * NumSeries - 1
                tmpResult.Data.Rows.Add(New Object() {})
            Next
            rsUbound = -1
            PreConditioning.RunStress2(clsStress.StressMode.strRunStress)

            If (SweepArray(0).GenSweepOption = swArrayItem.SwOption.Off And SweepArray(1).GenSweepOption = swArrayItem.SwOption.Off) Then
                Exit Sub
            End If

            'Depending on the sweep configuration, run a single dimensional sweep 
            '   (i.e. one of the two sweeps is disabled)
            'or a two dimensional sweep
            If SweepArray(0).GenSweepOption <> swArrayItem.SwOption.Off And SweepArray(1).GenSweepOption = swArrayItem.SwOption.Off Then
                DoRunSweep(tmpResult, 0, False, 0)

            ElseIf SweepArray(0).GenSweepOption = swArrayItem.SwOption.Off And SweepArray(1).GenSweepOption <> swArrayItem.SwOption.Off Then
                DoRunSweep(tmpResult, 1, False, 0)

            ElseIf SweepArray(0).GenSweepOption <> swArrayItem.SwOption.Off And SweepArray(1).GenSweepOption <> swArrayItem.SwOption.Off Then
                ' Two axes start with the outer slot 1, which calls the inner slot 0 once for each
                ' of its values.
                DoRunSweep(tmpResult, 1, True, 0)
            End If

            'Work around to force two Dplot. THis is seting the current value of dim2 to it's current value
            'resulting in the dim changing event to fire.
            Dim x As Short = TwoDPlot

            NormParams.InitTest2(TestID, Setup)      'Reset history counter

            ' Statistics are computed only if at least one point was written.
            If (rsUbound >= 0) Then
                tmpResult.CalcStats2(True, 0)
            End If
            NormParams.AddResultforRecordNET2(TestID, Setup, "", tmpResult)

            GradeParams.GradeTestNet2(Me, 0)

            tmpResult.AddInfo2(Me, CSng(PreHeatStartTimer.ElapsedTimems) / 1000, Quasi.CurInfo)
            RaiseNewInfoAvailable()
            RaiseNewResultsAvailable(New Integer(0) {})
            ' After an abort, or in production mode, the sweep's own results are not logged here.
            If Not Quasi.AbortTest Then
                If Not Quasi.ProductionMode Then Quasi.LogResults2(Me, 0, 1, 1, True)
            End If

        Catch ex As System.Exception
            ExceptionHandler("RunTest", ex, ErrModId)
        Finally
            If runStarted Then
                CurHdw.DualChanMode = CBool(origDual)
                Stress.RunStress2(clsStress.StressMode.strrestoreparams)
                CustomStress.RestoreCustomStressParameters(lStressParamsSaved)
                PreConditioning.RunStress2(clsStress.StressMode.strrestoreparams)
                SaveRestoreTestParameters(False)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' An empty path drops the connection; otherwise a new connection string is built, but the
    ''' connection is not opened. Both stresses get this test's ID and setup as owner before they
    ''' receive the same path.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Dim MyDBProvider As New OleDbConnectionStringBuilder
        Dim tmpCmd As New OleDbCommand

        Try
            If NewDBase = "" Then
                DbPtr = Nothing
                Stress.SetDBase(NewDBase, Nothing)
                PreConditioning.SetDBase(NewDBase, Nothing)
            Else
                DbPtr = New OleDbConnection()
                MyDBProvider.Provider = "Microsoft.ACE.OLEDB.12.0"
                MyDBProvider.DataSource = NewDBase
                DbPtr.ConnectionString = MyDBProvider.ConnectionString
                Stress.OwnerTestID = TestID
                Stress.OwnerSetupNumber = Setup
                Stress.SetDBase(NewDBase, Nothing)
                PreConditioning.OwnerTestID = TestID
                PreConditioning.OwnerSetupNumber = Setup
                PreConditioning.SetDBase(NewDBase, Nothing)
            End If
        Catch ex As System.Exception
            ExceptionHandler("SetDbase", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' One result selection: which result and statistic to read from the swept test, whether it is
    ''' plotted, and an optional label that replaces the generated column name.
    ''' </summary>
    Public Class ResArrayItem
        Public Property ResName As String = ""
        Public Property StatIdx As Result.ResultStats = Result.ResultStats.AVG
        Public Property Enable As Boolean = False
        Public Property ResLabel As String = ""
    End Class
    ''' <summary>
    ''' One sweep axis: the parameter name, the sweep mode, the fixed-step range and a ";"-separated
    ''' list of discrete values.
    ''' </summary>
    Public Class swArrayItem
        Public Enum SwOption As Byte
            Off = 0
            FixedStep = 1
            Discrete = 2
        End Enum

        Public Property GenParameter As String = ""
        Public Property GenSweepOption As SwOption = SwOption.Off
        Public Property GenFrom As Single = 1
        Public Property GenTo As Single = 2
        Public Property GenInc As Single = 0.1
        Public Property GenDiscrete As String = ""
    End Class

    ''' <summary>
    ''' True becomes -1 when returned as a Short.
    ''' </summary>
    Public ReadOnly Overrides Property ContainsGraph() As Short
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Overrides Property ContainsResultPerCycle() As Boolean
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Overrides Property DualChannelCapable() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property FeatureVector() As UInteger
        Get
            Return 112UI
        End Get
    End Property

    ''' <summary>
    ''' Reports whether this sweep refers to the test with the given key.
    ''' </summary>
    Public Overrides Function TestActionPending(ByRef TestUniqueKey As String) As Boolean
        If Test = TestUniqueKey Then Return True
        Return False
    End Function

    Public Overrides ReadOnly Property TestNotAvailable As Boolean
        Get
            If MyBase.TestNotAvailable Then Return True
        End Get
    End Property

    ''' <summary>
    ''' Every instance returns the shared ID "Sweep Test".
    ''' </summary>
    Public Overrides ReadOnly Property TestID() As String
        Get
            Return sharedtestid
        End Get
    End Property
End Class
