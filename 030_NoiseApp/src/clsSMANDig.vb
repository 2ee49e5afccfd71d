' Builds a digitized noise result from an SMAN test. It either reruns that test or reuses its
' newest result, then picks the row with the largest column-3 value, or every row. It copies the
' matching waveforms from the SMAN test's YValsList against its XVals times and records field,
' peak and rms for each column. Parameters persist as one OleDb row keyed by Setup. SetDBase must
' supply the connection first, since RestoreParameters and StoreParameters do nothing without it.
Imports System.Data.OleDb
Imports System.Drawing
Imports Quasi97

Public Class clsSMANDig
    Inherits clsQSTTestNET
    ''' <summary>
    ''' Module name passed to ExceptionHandler so logged errors show where they came from.
    ''' </summary>
    Const ErrModId As String = "clsSMANDig"

    ''' <summary>
    ''' Table that holds one parameter row per Setup value; both the restore and store queries use
    ''' it.
    ''' </summary>
    Private MyTableName As String = "SMANDigitize"
    Public Delegate Sub RefreshTestsCMBEventHandler()
    Public Event RefreshTestsCMB As RefreshTestsCMBEventHandler
    ''' <summary>
    ''' Selects whether RunTest digitizes only the strongest row (MaxOpt) or every row of the SMAN
    ''' result (Allopt).
    ''' </summary>
    Enum eDigOption As Byte
        MaxOpt = 0
        Allopt = 1
    End Enum
    ''' <summary>
    ''' Holds the result names; New registers them with RegisterResults and RunTest reuses the same
    ''' strings in AddResult.
    ''' </summary>
    Public myNV As New NV
    Private dbPTR As OleDbConnection

    'Parameters
    Public Property SMANTestSetup As Short = 0
    Public Property DigitizeOption As eDigOption = eDigOption.MaxOpt
    Public Property AbortIfMoreThan As Single = 0
    Public Property UseExistingResult As Boolean = True
    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, MyTableName)
    End Function
    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub
    Public Overrides ReadOnly Property ContainsGraph As Short
        Get
            Return -1
        End Get
    End Property
    Public Overrides ReadOnly Property ContainsResultPerCycle As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property FeatureVector As UInteger
        Get
            Return 247UI
        End Get
    End Property
    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(dbPTR, MyTableName)
    End Sub
    Public Overrides Sub RestoreParameters()
        If dbPTR Is Nothing Then Exit Sub
        Try
            dbPTR.Open()
            ' Setup is joined straight into the SQL, so it must be the numeric setup of the
            ' current test.
            Dim cmd As New OleDbCommand("SELECT * FROM " & MyTableName & " WHERE Setup=" & Setup) With {.Connection = dbPTR}
            Dim dr As OleDbDataReader
            cmd.ExecuteScalar()
            dr = cmd.ExecuteReader

            ' With no stored row yet, a row holding only Setup is inserted and the query rerun, so
            ' the fields below read the table's column defaults.
            If Not dr.Read Then
                dr.Close()
                Call New OleDbCommand("INSERT INTO " & MyTableName & " (Setup) " & _
                                                "VALUES (" & Setup & ")", dbPTR).ExecuteNonQuery()
                cmd.ExecuteNonQuery()
                dr = cmd.ExecuteReader
                dr.Read()
            End If

            If Not dr Is Nothing Then
                With dr
                    ' Column names differ from the property names here (SMANSetup, AbortIf), so
                    ' renaming either side must keep this mapping and StoreParameters in step.
                    DigitizeOption = CByte(.Item("DigitizeOption"))
                    SMANTestSetup = CShort(.Item("SMANSetup"))
                    AbortIfMoreThan = CSng(.Item("AbortIf"))
                    UseExistingResult = CBool(.Item("UseExistingResult"))
                End With
            End If
            ' Raised only after every field has loaded, so listeners see the full parameter set.
            RaiseRestoreParams()
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModId)
        Finally
            ' The connection is closed on both success and failure, because each database method
            ' opens it itself.
            If dbPTR.State = ConnectionState.Open Then dbPTR.Close()
        End Try
    End Sub
    Sub New()
        Try
            colParameters.Clear()
            ' Each parameter binds a display name to a property name on this object; the first two
            ' supply formatters that turn the stored number into readable text.
            colParameters.Add(New clsTestParam("SMAN Test", "SMANTestSetup", Me, SMANTestSetup.GetType, , , Nothing, AddressOf SMANTestSetupStr))
            colParameters.Add(New clsTestParam("Digitize Option", "DigitizeOption", Me, DigitizeOption.GetType, , , Nothing, AddressOf DigitizeOptStr))
            colParameters.Add(New clsTestParam("Abort Abort", "AbortIfMoreThan", Me, AbortIfMoreThan.GetType, False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Use Existing Result", "UseExistingResult", Me, UseExistingResult.GetType, False, False, Nothing, Nothing))
            RegisterResults(myNV)
            ' The test declares that it needs a channel exposing the iACChannel interface.
            RequiredChannelInterface = New String() {"iACChannel"}
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModId)
        End Try
    End Sub
    Public Function DigitizeOptStr(ByVal v) As String
        ' Maps the enum value to a label by array index, e.g. 0 gives "Single" and 1 gives "All";
        ' any other value throws and is not caught here.
        Return (New String() {"Single", "All"})(CByte(v))
    End Function
    Public Function SMANTestSetupStr(ByVal v) As String
        Try
            ' Looks up the SMAN test instance for setup v by the SMAN shared test ID and shows it
            ' as "TestID.UserName", or "None" when that setup does not exist.
            Dim ts As TestShell = QST.QuasiParameters.TestObj(clsSMAN.SharedTestID, CShort(v))
            If Not ts Is Nothing Then Return ts.TestID & "." & ts.UserName
            Return "None"
        Catch ex As Exception
            ExceptionHandler("SMANTestSetupStr", ex, ErrModId)
            Return "Error"
        End Try
    End Function

    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As Color, ByRef LineType As Integer)
        Try
            ' The result index picks a base colour and wraps around the VividColors array; with 8
            ' entries, Ridx 9 would reuse entry 1.
            Dim c As Color = VividColors(Ridx Mod (UBound(VividColors) + 1))
            Dim lng As Integer = gMath.RGBtoHLS(c.ToArgb())
            ' The packed HLS value holds hue in bits 16-23, lightness in 8-15 and saturation in
            ' 0-7.
            Dim h As Integer = lng >> 16 And &HFF
            Dim l As Integer = lng >> 8 And &HFF
            Dim s As Integer = lng And &HFF

            Dim newcolor As Integer
            If colResults.Count > 0 Then   'Only in Xplorer
                ' Saturation rises evenly from 48 for column 0 to s for the last column; with s =
                ' 240 and 5 data columns the step is 48, so column 2 gets 144.
                newcolor = CInt(48 + dataColIDX * ((s - 48) / CDbl(colResults(Ridx - 1).Data.Columns.Count - 1)))
            Else  'One Result from RUN Test
                ' With no stored results the step is s - 48, so column 0 gets saturation 48 and
                ' column 1 gets the full s.
                newcolor = CInt(48 + dataColIDX * ((s - 48) / 1.0))
            End If
            cl = Color.FromArgb(gMath.HLStoRGB(CShort(h), CShort(l), CShort(newcolor)))
            LineType = 0

        Catch ex As Exception
            ExceptionHandler("GetSeriesColor", ex, ErrModId)
        End Try

    End Sub
    Public Overrides Sub RunTest()
        Dim res As New ResultNet
        Dim sw As New CStopWatchMM
        Dim abortAfterRun As Boolean = False
        Try
            If QST.OptionsParameters.AutoClearResults = True Then ClearResults(False)

            ' New results go in at index 0, so the newest is always first; the result index 0
            ' raised later relies on this.
            colResults.Insert(0, res)  'Transfer Peg List Param to Result 
            res.AddParameters(colParameters)
            sw.Reset()
            Dim ts As TestShell = QST.QuasiParameters.TestObj(clsSMAN.SharedTestID, SMANTestSetup)
            If ts IsNot Nothing Then
                Dim cSMAN As clsSMAN = ts.TestPtr
                Dim Rsmultipeg As ResultNet
                Dim sz As Integer = 0
                ' Reuse needs the SMAN test to already hold a result; if it has none, the user is
                ' told and the run stops.
                If UseExistingResult Then
                    If cSMAN.colResults.Count = 0 Then
                        Dim f As String = TestIDandSetup & " Failed. Please run SMAN first, or disable Use Existing Results option"

                        UTILS.MyMesgBox(f, MsgBoxStyle.OkOnly, "NoiseApp") : Exit Sub
                    End If
                Else
                    ' Otherwise the SMAN test runs first, and its newest result at index 0 is read
                    ' just after.
                    TestShell.RunTestNET(ts.TestPtr)
                End If
                Rsmultipeg = cSMAN.colResults(0)  'Results from the SMAN run

                'Find Strongest Harmonic
                sz = 0
                With res.Data.Columns
                    .Clear()
                    .Add("Time (us)", GetType(Single))
                    For i As Integer = 0 To Rsmultipeg.Data.Rows.Count - 1
                        ' Finds the row with the largest column-3 value, and the first row wins a
                        ' tie; for values 2, 5, 5 the index is 1.
                        If CSng(Rsmultipeg.Data.Rows(i)(3)) > CSng(Rsmultipeg.Data.Rows(sz)(3)) Then sz = i
                        Dim s As String = "F " & Rsmultipeg.Data.Rows(i)(0).ToString
                        If DigitizeOption = eDigOption.Allopt Then
                            .Add(s, GetType(Single))
                            ' In All mode each row adds a data column "F <column 0 value>", and
                            ' rows after the first add result columns C2, C3 and so on.
                            If i > 0 Then res.Results.Columns.Add("C" & CStr(i + 1), GetType(Single))
                        End If
                    Next
                    ' A threshold of 0 or less turns the check off; with AbortIf 10 and a maximum
                    ' of 12 the abort is only flagged here and applied at the end.
                    If CSng(Rsmultipeg.Data.Rows(sz)(3)) > AbortIfMoreThan And AbortIfMoreThan > 0 Then abortAfterRun = True
                    If DigitizeOption = eDigOption.MaxOpt Then
                        Dim s As String = "F " & Rsmultipeg.Data.Rows(sz)(0).ToString
                        .Add(s, GetType(Single))
                    End If
                End With
                'Put Times and Frequency in data table

                For i As Integer = 0 To UBound(cSMAN.XVals)
                    ' One data row per time sample with only the time filled; the waveform columns
                    ' are written into these rows below.
                    res.Data.Rows.Add((cSMAN.XVals(i)))
                Next
                If CInt(DigitizeOption) = eDigOption.MaxOpt Then
                    Dim Srow As Integer = 0
                    With Rsmultipeg.Data  'The result from SMAN
                        For i As Integer = 0 To .Rows.Count - 1
                            If CSng(.Rows(i)(3)) > CSng(.Rows(Srow)(3)) Then Srow = i 'Find frequency with highest ?
                        Next

                        ' The chosen row needs a matching waveform in YValsList; if there is none,
                        ' an error result is recorded instead.
                        If Srow < cSMAN.YValsList.Count Then

                            Dim Vals() As Single = cSMAN.YValsList(Srow)
                            For i As Integer = 0 To UBound(Vals)
                                ' The strongest waveform goes into data column 1, the only
                                ' frequency column created in MaxOpt mode.
                                res.Data.Rows(i)(1) = Vals(i)
                            Next

                            res.AddResult(myNV.Field, Rsmultipeg.Data.Rows(Srow)(0), 1, True)
                            res.AddResult(myNV.Peak, Rsmultipeg.Data.Rows(Srow)(3), 1, True)
                            ' rms is worked out from the copied waveform samples and rounded to
                            ' one decimal.
                            res.AddResult(myNV.rms, Math.Round(gCWAnalysis.RMS(Vals), 1), 1, True)

                            RaiseNewDataAvailable(colResults.Count, 1, -1, 0)
                        Else
                            res.AddResult("Error", "160MS/S must be selected", 1, False)

                        End If
                    End With
                ElseIf cSMAN.YValsList.Count = 0 Then
                    res.AddResult("Error", "160MS/S must be selected", 1, False)
                Else
                    ' Waveform nI fills data column nI+1 and is reported as result column nI+1,
                    ' using row nI of the SMAN result for field and peak.
                    For nI As Integer = 0 To cSMAN.YValsList.Count - 1

                        Dim Vals() As Single = cSMAN.YValsList(nI)
                        For i As Integer = 0 To UBound(Vals)
                            res.Data.Rows(i)(nI + 1) = Vals(i)
                        Next

                        res.AddResult(myNV.Field, Rsmultipeg.Data.Rows(nI)(0), nI + 1, True)
                        res.AddResult(myNV.Peak, Rsmultipeg.Data.Rows(nI)(3), nI + 1, True)
                        res.AddResult(myNV.rms, Math.Round(gCWAnalysis.RMS(Vals), 1), nI + 1, True)

                        RaiseNewDataAvailable(colResults.Count, nI + 1, -1, nI)


                    Next
                End If

                'Create the Results Graph
                res.CalcStats("Result", 1)
                ' Stats are calculated first, then listeners, normalization, grading and the
                ' timing info are updated in turn, so grading sees the finished result.
                RaiseNewResultsAvailable({0})
                QST.Normalization.AddResultforRecordNET(TestID, Setup, "", res)
                QST.GradingParameters.GradeTestNet(Me, 0)
                res.AddInfo(Me, sw.ElapsedMilliseconds / 1000.0F, QST.QuasiParameters.CurInfo)
                RaiseNewInfoAvailable()

                ' Results are logged only when the test was not aborted and production mode is
                ' off.
                If AbortTest = False AndAlso Not QST.QuasiParameters.ProductionMode Then
                    QST.QuasiParameters.LogResults(Me, 1, 1, 1, True)
                End If
                ' The global abort is set after logging, so this run's result is still recorded
                ' before later tests stop.
                If abortAfterRun Then QST.QuasiParameters.AbortTest = True
            End If
        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModId)
        End Try
    End Sub

    'NEW Xplorer Interface
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        MyBase.GenericSetDBase(dbPTR, NewDBase)
    End Sub

    Public Overrides Sub StoreParameters()
        If dbPTR Is Nothing Then Exit Sub
        Dim dt As New DataTable
        Dim da As New OleDbDataAdapter("SELECT * FROM " & MyTableName & " WHERE Setup=" & Setup, dbPTR)
        ' Bracket quoting lets the generated commands cope with column names that need escaping.
        Dim cb As New OleDbCommandBuilder(da) With {.QuotePrefix = "[", .QuoteSuffix = "]"}
        Try
            dbPTR.Open()
            da.UpdateCommand = cb.GetUpdateCommand
            ' With no existing row a blank one is added, which the adapter's Update writes as an
            ' insert through the command builder.
            If da.Fill(dt) = 0 Then dt.Rows.Add()
            dt.Rows(0)("Setup") = Setup
            dt.Rows(0)("DigitizeOption") = DigitizeOption
            dt.Rows(0)("SMANSetup") = SMANTestSetup
            dt.Rows(0)("AbortIf") = AbortIfMoreThan
            dt.Rows(0)("UseExistingResult") = UseExistingResult

        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModId)
        End Try
        ' The update runs in its own Try, so a failure while filling still leads to an update
        ' attempt and always to closing the connection.
        Try
            da.Update(dt)
        Catch ex As Exception
            ExceptionHandler("StoreParameters2", ex, ErrModId)
        Finally
            dbPTR.Close()
        End Try
    End Sub
    Public Class NV
        ''' <summary>
        ''' Result names used as keys in AddResult; the units are part of the displayed name.
        ''' </summary>
        Public Peak As String = "Peak (uV)"
        Public rms As String = "rms (uV)"
        Public Field As String = "Field (Oe)"

    End Class

    ''' <summary>
    ''' Shared, so other code can find this test by ID without an instance, in the same way this
    ''' class uses clsSMAN.SharedTestID.
    ''' </summary>
    Public Shared SharedTestID As String = "SMAN Digitizer"
    Public Overrides ReadOnly Property TestID As String
        Get
            Return SharedTestID
        End Get
    End Property

End Class
