Imports System.Text
''' <summary> 4.0.10 wrapper for Result holds DT results and parameter list duplicate results from OLD result class will use DLLCOMPATIBILITY CONTROLS to remove 
''' </summary>
''' <remarks></remarks>
Public Class ResultNet
    Inherits InfoCols
    Public Results As New DataTable 'holds the Measured results
    Public Data As New DataTable    'holds the multiple data points
    Public Parameters As New List(Of KeyValuePair(Of String, Object)) 'holds the applied parameters
    Public Grades As New List(Of TestGradeType)
    Public UseAllDataValues As Boolean
    Public DataValueToIgnore As Double ' this value is ignored when performing statistics on the data ie. in visualize test scripts. Default is 0.0
    Public PASSLIST As New List(Of Short) ' this is used by the prober stuff 
    Public FAILLIST As New List(Of Short) ' this is used by the prober stuff
    Public Tag As Object
    Private Const ErrModID As String = "ResultNET: "
    ''' <summary>
    ''' Number of stat columns after Name; the first cycle column is MaxStatColumn + 1.
    ''' </summary>
    Public Const MaxStatColumn As Byte = 7 'avg max min rng std cov 

    Public Enum StatColumns As Byte
        NameCol = 0 ' column numbers need to be offset by one due to column 0 which holds the Resultname
        AVGCOL = 1
        maxCOL = 2
        minCOL = 3
        RANGECOL = 4
        stdCOL = 5
        CovCOL = 6
        codCOL = 7
    End Enum

    Public Function GetDataColumn(ByVal colidx As Integer) As Single()
        ' Returns an empty array when there are no rows or colidx is past the last column; DBNull
        ' cells read as 0.
        If Me.Data.Rows.Count = 0 Then
            GetDataColumn = New Single() {}
        ElseIf colidx > Data.Columns.Count - 1 Then
            GetDataColumn = New Single() {}
        Else
            Dim ARY(Data.Rows.Count - 1) As Single
            For i = 0 To Data.Rows.Count - 1
                Dim s As Object = Data.Rows(i).Item(colidx)
                ARY(i) = CSng(IIf(IsDBNull(s), 0, s))
            Next
            GetDataColumn = ARY
        End If
    End Function

    Private _DataArray As Array

    Public Sub DataVariant(ByRef DataArray As Array, ByRef DoSet As Boolean)
        If DoSet Then
            _DataArray = CType(DataArray.Clone(), Array) 'DataArray must already be dimmed 
        Else
            Array.Copy(_DataArray, DataArray, _DataArray.Length) 'DataArray must already be dimmed 
        End If

    End Sub
    Public ReadOnly Property FailCodeHex As String
        Get
            ' For example, FailCode 255 gives "0xFF".
            Return "0x" & FailCode.ToString("X")   'use capital letters to represent the hex digits A to F 
        End Get
    End Property
    ''' <summary>add WhatWasRun (test id) Temp, Voltage, Cycle details and some other stuff from the system like sysparams,datareference etc  </summary>
    ''' <remarks></remarks>
    <Obsolete("use AddInfo2")> Public Sub AddInfo(ByRef test As clsQSTTestNET, TestTime As Single, ByRef curInfo As InfoCols)
        ' comments might be populated before this
        AddInfo2(test, TestTime, curInfo)
    End Sub
    ''' <summary>add WhatWasRun (test id) Temp, Voltage, Cycle details and some other stuff from the system like sysparams,datareference etc  </summary>
    ''' <remarks></remarks>
    Public Sub AddInfo2(test As clsQSTTestNET, TestTime As Single, Optional curInfo As InfoCols = Nothing)
        Me.Cycles = test.Cycles
        'curinfo should come from the engine on the test object.test[0].currentTemp etc may need to reference heads
        If curInfo Is Nothing Then curInfo = Quasi.CurInfo
        ' For example, 1.23456 becomes 1.235.
        Me.TestTime = Math.Round(TestTime, 3)
        Me.TestName = test.TestIDandSetup
        ' The MMM month name follows the current culture.
        Datecol = Today.ToString("dd/MMM/yyyy")
        TimeCol = TimeOfDay.ToString("HH:mm:ss")
        ' Head comes from curInfo but HeadNumber from Quasi.CurrentHead, so the two can differ.
        Head = curInfo.Head
        PartID = SysParams.PartID
        OperatorID = SysParams.OperatorID
        TesterID = SysParams.TesterID
        LotID = SysParams.LotID
        SpecID = SysParams.SpecID
        Comments = SysParams.Comments
        DataReference = Quasi.CurrentDataReference 'this is set form the current part list stuff not quite right for long term 
        HeadNumber = Quasi.CurrentHead ' need to sort this lot out as wel
        PartRef = Quasi(CByte(CurHdw.MRChannel))
        Channel = ChanMan.CurrentCustomChannel

    End Sub
    'average specified number of results in each data row
    Public Sub GetRawAvg(ByVal NumOfResults As Integer)
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim cnt As Integer

        'get the raw data and average 
        Dim RawData(Data.Rows.Count - 1, NumOfResults) As Double
        ' For each row, result k is a running mean of columns k, k + N, k + 2N and so on. For
        ' example, N = 2 over columns 1 to 4 holding a, b, c, d gives (a + c)/2 and (b + d)/2.
        ' Column 0 is untouched, and NumOfResults must be at least 1.
        For j = 0 To (Data.Rows.Count - 1)
            For k = 1 To (NumOfResults)
                cnt = 0
                For l = k To Data.Columns.Count - 1 Step NumOfResults
                    cnt = cnt + 1
                    RawData(j, k) = (RawData(j, k) * (cnt - 1) + CSng(Data.Rows(j).Item(l))) / cnt
                Next
            Next
        Next
        'delete additional columns (not required)
        While Data.Columns.Count - 1 > NumOfResults
            ' Resizing comes after all averages are read, since it drops source columns. The table
            ' ends with NumOfResults + 1 columns.
            Data.Columns.RemoveAt(Data.Columns.Count - 1)
        End While
        While Data.Columns.Count - 1 < NumOfResults
            Data.Columns.Add()
        End While
        'insert averaged results
        For k = 0 To Data.Rows.Count - 1
            For l = 1 To Data.Columns.Count - 1
                Data.Rows(k).Item(l) = RawData(k, l)
            Next
        Next
    End Sub
    <Obsolete()>
    Public Sub CalcStatsQST()
        'results are calculated using scalar data by the clsQSTTest.AddResult method moved to NET 4.0.12 
    End Sub
    ''' <summary>called by odd test routines left here for speed may be done elliswher eelse. call CalcStats2 </summary>
    ''' <remarks></remarks>
    <Obsolete("UseCalcStats2")>
    Public Sub CalcStats(ByVal ResType As String, Optional ByRef StrtCol As Integer = 1)
        ' "DATA" in any case selects the Data path; anything else works on Results.
        If ResType.ToUpper = "DATA" Then
            CalcStats2(True, StrtCol)
        Else
            CalcStats2(False, StrtCol)
        End If
    End Sub
    ''' <summary>
    ''' Fills columns 1 to 7 of each Results row. When onData is False, the values come from that
    ''' row's own cycle columns (8 upward); when True, from the Data columns read down the rows.
    ''' </summary>
    Public Sub CalcStats2(onData As Boolean, Optional StrtCol As Integer = 1)
        'StrtCol set to 1 for normal Q97 style data - see cls4T test for use of 0 
        ' NB if UseAllDataValues = false then the AVG_MAX_MIN_ and _Range or wholly wrong 
        ' data is calculated but stating min and max data drops datavalues equal to the DatavaluetoIgnore (defaults to 0.0)
        Try
            Dim DataSamples As Integer
            Dim AvgVal As Double, curval As Double
            Dim RawD As Double
            Dim MaxVal As Double
            Dim MinVal As Double, StdDev As Double, CoV As Double
            Dim mulval As Double, addval As Double, stdval As Double
            Dim cycleCount As Integer
            Dim j As Integer, k As Integer
            Dim NoOfDataSamp As Integer
            If Not onData Then
                '' results stats use resultnames slot 1 and 8 dont collapse all columns into first
                'resultsnet first slot is slot 0 but all others are jammed together ie slot 1 -1 +1(zero based!)
                For j = 0 To Results.Rows.Count - 1
                    ' A row counts as numeric by its column 1 value, which AddResult2 sets to the
                    ' latest cycle added.
                    If IsNumeric(Results.Rows(j).Item(1)) Then
                        'statistics may be calculated between SetMResults and End. Statistics are calculaed on Column 1 upwards.
                        MinVal = myCDbl(Results.Rows(j).Item(8))
                        MaxVal = MinVal
                        cycleCount = 0
                        AvgVal = 0
                        StdDev = 0
                        CoV = 0
                        ' StdDev collects the sum of squares and AvgVal the plain sum; both go
                        ' with the count to UTILS.StdDev.
                        For k = 8 To Results.Columns.Count - 1 '7 = first measured cycle 8=first data 
                            curval = myCDbl(Results.Rows(j).Item(k))
                            If curval <> DataValueToIgnore Or UseAllDataValues Then
                                If cycleCount = 0 Then
                                    MinVal = curval
                                    MaxVal = curval
                                End If
                                MinVal = Math.Min(MinVal, curval)
                                MaxVal = Math.Max(MaxVal, curval)
                                StdDev = StdDev + curval ^ 2
                                AvgVal = AvgVal + curval
                                cycleCount = cycleCount + 1
                            End If
                        Next
                        If cycleCount > 0 Then
                            ' CoV here holds the mean of the counted cycles, rounded to 3 places.
                            ' For example, 2, 4 and an ignored 0 give 3.000. It goes to column 1
                            ' and is the divisor for COV and COD.
                            CoV = AvgVal / cycleCount
                            CoV = Math.Round(CoV, 3)
                        Else
                            CoV = 0
                        End If
                        Results.Rows(j).Item(1) = CoV
                        Results.Rows(j).Item(CInt(StatColumns.minCOL)) = FormatNumber(MinVal, 3, TriState.True, False, False) 'fixed dp rep  
                        Results.Rows(j).Item(CInt(StatColumns.maxCOL)) = FormatNumber(MaxVal, 3, TriState.True, False, False) 'fixed dp rep 
                        Results.Rows(j).Item(CInt(StatColumns.RANGECOL)) = FormatNumber(MaxVal - MinVal, 3, TriState.True, False, False) 'fixed dp rep 
                        ' Rows whose mean or sum of squares is zero get 0 in COV and COD instead
                        ' of a division by zero, and 0 in STD when the sum of squares is zero.
                        If CoV <> 0 And StdDev <> 0 Then
                            StdDev = UTILS.StdDev(StdDev, AvgVal, cycleCount)
                            Results.Rows(j).Item(CInt(StatColumns.stdCOL)) = FormatNumber(StdDev, 5, TriState.True, False, False) 'cycles start 1, stats are in data(0)
                            Results.Rows(j).Item(CInt(StatColumns.CovCOL)) = FormatNumber(StdDev / CoV, 3, TriState.True, False, False) 'fixed dp rep 
                            Results.Rows(j).Item(CInt(StatColumns.codCOL)) = FormatNumber((MaxVal - MinVal) / CoV, , TriState.False, False, TriState.UseDefault) 'general format ie unfixed dp rep 
                        Else
                            Results.Rows(j).Item(CInt(StatColumns.stdCOL)) = If(StdDev <> 0, FormatNumber(UTILS.StdDev(StdDev, AvgVal, cycleCount), 5, TriState.True, False, False), CObj(0))
                            Results.Rows(j).Item(CInt(StatColumns.CovCOL)) = 0
                            Results.Rows(j).Item(CInt(StatColumns.codCOL)) = 0
                        End If
                    Else

                        ' Text results start column 1 with cycle 1. Each later non-empty cycle
                        ' that differs from the text built so far is appended after "_". For
                        ' example, A, A, B gives "A_B" and A, B, A gives "A_B_A".
                        Results.Rows(j).Item(1) = Results.Rows(j).Item(8)
                        ''LOOP THROGH THE CYCLES ADDING INFORMATION ABOUT THE CYCLES FOR NON NUMERIC DATA
                        For k = 9 To Results.Columns.Count - 1
                            If Not Results.Rows(j).Item(1).ToString = Results.Rows(j).Item(k).ToString And Not Results.Rows(j).Item(k).ToString = "" Then
                                Results.Rows(j).Item(1) = Results.Rows(j).Item(1).ToString & "_" & Results.Rows(j).Item(k).ToString
                            End If
                        Next
                        '' set all the characteristic fields to show cycle info - otherwise doesnt appear in the datatemplate 
                        For k = 2 To 7
                            Results.Rows(j).Item(k) = Results.Rows(j).Item(1)
                        Next
                    End If

                Next
            Else  'must be on data 
                'cycles are row wise in datafile. this must be more complex than the norm in the results routines. the normparams in the result must affect the data on a cyclewise basis and the average collapsed into column (ignoring outliers?
                'calculate the column wise figures params bottom to top datasamples+startcol

                DataSamples = Math.Min(Results.Rows.Count - 1, Data.Columns.Count - 1 - StrtCol)
                ' if called from PrintMeasuredResults then datasamples could be greater than results that are measured so limit DataSamples by the number of results
                For j = 0 To DataSamples
                    AvgVal = 0
                    StdDev = 0
                    stdval = 0
                    cycleCount = 0
                    MinVal = 0
                    MaxVal = 0
                    NoOfDataSamp = Data.Rows.Count - 1
                    ' get the first non outlier data val or the last value as sample pos and start maxval and minval = startmaxval at that rather than at zero becauase on autoscaled things the set values might be above 0
                    For k = 0 To NoOfDataSamp
                        If UseAllDataValues Or CSng(Data.Rows(k).Item(j + StrtCol)) <> DataValueToIgnore Then
                            MinVal = CSng(Data.Rows(k).Item(j + StrtCol))
                            MaxVal = CSng(Data.Rows(k).Item(j + StrtCol))
                            Exit For
                        End If
                    Next

                    ' mulval and addval are looked up per result name. For example, raw 2 with
                    ' mulval 1000 and addval 0 counts as 2000.
                    NormParams.GetNormParams(CStr(Results.Rows(j).Item(0)), mulval, addval)
                    For k = 0 To NoOfDataSamp 'Loop through data 
                        ' The scan stops at the first row whose column j + StrtCol is
                        ' non-numeric, and later rows are not counted.
                        If IsNumeric(Data.Rows(k).Item(j + StrtCol)) Then
                            RawD = myCDbl(Data.Rows(k).Item(j + StrtCol))
                            curval = RawD * mulval + addval
                            If UseAllDataValues Or curval <> DataValueToIgnore Then
                                cycleCount += 1
                                If cycleCount = 1 Then
                                    MinVal = curval
                                    MaxVal = curval
                                End If
                                AvgVal = AvgVal + curval
                                MinVal = Math.Min(MinVal, curval)
                                MaxVal = Math.Max(MaxVal, curval)

                                'avg std cov cod should be from replicate values but column wise 
                                StdDev = StdDev + curval ^ 2
                                stdval = stdval + curval
                            End If
                        Else
                            Exit For
                        End If
                    Next
                    If cycleCount <> 0 Then
                        AvgVal = AvgVal / cycleCount 'will equal nocycles if usealldatavalues is true 
                        Results.Rows(j).Item(1) = FormatNumber(AvgVal, 3, TriState.True, False, False) 'fixed decimalplaces representation 
                        ' Column 8 (MaxStatColumn + 1) takes a copy of the average.
                        Results.Rows(j).Item(MaxStatColumn + 1) = Results.Rows(j).Item(CInt(StatColumns.AVGCOL))
                        Results.Rows(j).Item(CInt(StatColumns.minCOL)) = FormatNumber(MinVal, 3, TriState.True, False, False) '     
                        Results.Rows(j).Item(CInt(StatColumns.maxCOL)) = FormatNumber(MaxVal, 3, TriState.True, False, False) '   
                        Results.Rows(j).Item(CInt(StatColumns.RANGECOL)) = FormatNumber(MaxVal - MinVal, 3, TriState.True, False, False) '
                        StdDev = UTILS.StdDev(StdDev, stdval, cycleCount)
                        Results.Rows(j).Item(CInt(StatColumns.stdCOL)) = FormatNumber(StdDev, 5, TriState.True, False, False)
                    Else
                        ' With no counted rows, column 1, MIN and MAX show the last Data row to 2
                        ' places, and RANGE and STD are 0.
                        Results.Rows(j).Item(1) = FormatNumber(myCDbl(Data.Rows(NoOfDataSamp).Item(j + StrtCol)), 2, TriState.True, False, False)
                        Results.Rows(j).Item(MaxStatColumn + 1) = FormatNumber(myCDbl(Data.Rows(NoOfDataSamp).Item(j + StrtCol)), 2, TriState.True, False, False)
                        Results.Rows(j).Item(CInt(StatColumns.RANGECOL)) = 0
                        Results.Rows(j).Item(CInt(StatColumns.stdCOL)) = 0
                        Results.Rows(j).Item(CInt(StatColumns.minCOL)) = FormatNumber(myCDbl(Data.Rows(NoOfDataSamp).Item(j + StrtCol)), 2, TriState.True, False, False)
                        Results.Rows(j).Item(CInt(StatColumns.maxCOL)) = FormatNumber(myCDbl(Data.Rows(NoOfDataSamp).Item(j + StrtCol)), 2, TriState.True, False, False)

                    End If
                    If cycleCount <> 0 AndAlso CSng(Results.Rows(j).Item(1)) <> 0 Then
                        Results.Rows(j).Item(CInt(StatColumns.CovCOL)) = FormatNumber(StdDev / AvgVal, 5, TriState.True, False, False) 'cycles start 1, stats are in data(0)
                        Results.Rows(j).Item(CInt(StatColumns.codCOL)) = FormatNumber((MaxVal - MinVal) / AvgVal, 3, TriState.True, False, False) 'fixed decimalplaces representation 
                    Else
                        ' k is left over from the loop above. After a full pass, k - 1 is the last
                        ' row; after Exit For, it is the row before the non-numeric one.
                        Results.Rows(j).Item(CInt(StatColumns.CovCOL)) = FormatNumber(myCDbl(Data.Rows(k - 1).Item(j + StrtCol)), 2, TriState.True, False, False) 'for all other fields make it a bit more pretty fixed dp strings 
                        Results.Rows(j).Item(CInt(StatColumns.codCOL)) = FormatNumber(myCDbl(Data.Rows(k - 1).Item(j + StrtCol)), 3, TriState.True, False, False) 'fixed decimalplaces representation 
                    End If
                Next
            End If

        Catch ex As Exception
            ' Any exception ends the whole run; rows already processed keep their new statistics.
            ExceptionHandler("CalcStats", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>use addresult2 - this cancels confusion with variant addresult on systemparams </summary>
    ''' <remarks></remarks>
    <Obsolete("use AddResult2")> Public Function AddResult(name As String, Value As Object, ByRef cycle As Short, Optional NumericRes As Boolean = False) As Integer
        Return AddResult2(name, Value, cycle, NumericRes)
    End Function

    ''' <summary>Adds a value to the current Result table cycle columns start at 7. the first value cycle 0 goes in position 1 
    ''' 2 to 7 are the other stat columns (max -min etc) if only one value is added then the stats are not calculated and they show the last Value 
    ''' column 0 holds the name of the result.if the result doesnt exist then its created.
    ''' Normalised values are calculated by the .normalizeresult procedure
    ''' </summary>
    ''' <remarks></remarks>
    Public Function AddResult2(name As String, Value As Object, cycle As Short, Optional NumericRes As Boolean = False) As Integer
        ' Cycle n goes in column 7 + n, so cycle 1 lands in C1 (column 8). New adds only C1;
        ' later cycle columns are added here when missing.
        Dim row As DataRow
        Try
            ' A name not yet in Results adds a row holding only the name.
            NormParams.NormalizeResult(name, Value)
            row = Results.Rows.Find(name)
            If row Is Nothing Then row = Results.Rows.Add(New Object() {name})
            While Results.Columns.Count <= 7 + cycle
                Results.Columns.Add("C" & (Results.Columns.Count - 7))
            End While
            ' A failure writing the cell is dropped by this inner
            ' catch and never reaches ExceptionHandler.
            Try
                ' Column 1 always takes the latest value. Only cycle 1 with NumericRes is stored
                ' as 3-place text, for example 1.23456 as "1.235".
                If cycle = 1 Then
                    If NumericRes Then
                        row.Item(CShort(7 + cycle)) = myCDbl(Value).ToString("F3")
                        row.Item(1) = myCDbl(Value).ToString("F3")       'formatted 3dp when value added 
                    Else
                        row.Item(CShort(7 + cycle)) = Value
                        row.Item(1) = Value
                    End If
                ElseIf Not row Is Nothing Then
                    row.Item(CShort(7 + cycle)) = Value
                    row.Item(1) = Value
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception
            ExceptionHandler("AddResult", ex, ErrModID)
        End Try

        ' Returns the index of the last row, which is the written row only when the name was new.
        Return Results.Rows.Count - 1
    End Function
    ''' <summary>a replacement for the old addresult method in the old CLS_DLLs
    ''' Add a value into the data table at location Cycle (zero based)
    ''' colidx can be specified as the DistFromEnd of the DataTable 
    ''' DistFromEnd=0 places result in last column, DistFromEnd=1 places in previous etc
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <param name="cycle"></param>
    ''' <param name="DistFromEnd"></param>
    ''' <param name="fmt">specify a format string to be used to save values in the data table </param>
    ''' <remarks></remarks>
    '''
    Public Function AddData(ByRef Value As Object, ByRef cycle As UShort, Optional DistFromEnd As Short = 0, Optional fmt As String = Nothing) As Integer
        ' Rows must already exist; nothing is added. DistFromEnd 0 is the last column, and 1 is
        ' the one before.
        Dim lDistFromEnd As Short = DistFromEnd
        Try
            ' The row index is cycle itself, with or without fmt.
            If Not IsNothing(fmt) Then
                Data.Rows(cycle)(Data.Columns.Count - 1 - lDistFromEnd) = Format(Value, fmt)
            Else
                Data.Rows(cycle)(Data.Columns.Count - 1 - lDistFromEnd) = Value
            End If
        Catch ex As Exception
            ExceptionHandler("AddData ", ex, ErrModID)
        End Try
        Return Data.Rows.Count - 1
    End Function
    'use byref to reduce variable duplication as GetResultStatistic is normally called from another function 
    Public Function GetResultStatistic(name As String, ByRef Stat As Byte) As String
        ' Stat counts from AVG, one less than StatColumns: 0 reads column 1 and 6 reads column 7
        ' (COD). Because Stat is ByRef, the clamped value goes back to the caller.
        If Stat < 0 Then Stat = 0
        If Stat > 6 Then Stat = 6
        ' Find returns Nothing for an unknown name, so that case throws.
        Return CStr(Results.Rows.Find(name).Item(Stat + 1))  ' avg max min rng avg row not cycle # +1
    End Function
    Public Function GetResult(name As String) As Object
        ' Column 1 holds the latest value, or the average once CalcStats2 has run.
        Return Results.Rows.Find(name).Item(1)
    End Function
    Public Function GetParameter(name As String) As Object
        ' return unnormalised dataresult ystem diags need checking 
        Return Parameters.Find(Function(p) p.Key = name).Value()
    End Function
    Public Function GetData(ByRef index As Integer) As Double
        Return myCDbl(Data.Rows(index).Item(1))
    End Function
    Public Function AddParameter(nm As String, Value As Object) As Integer
        Parameters.Add(New KeyValuePair(Of String, Object)(nm, Value))
        ' The new count, one past the index of the added pair.
        Return Parameters.Count
    End Function
    Public Function AddParameter(P As clsTestParam) As Integer
        Parameters.Add(New KeyValuePair(Of String, Object)(P.Parameter, P.Value))
        Return Parameters.Count
    End Function
    ''' <summary>
    ''' Adds stress values to the parameters list. if the test hasa custom stress then the name is prefacxed with the custom stress 
    ''' is used to execute a peice of test code (updateData (usemrstress =true)) to align the stress and the rest of the record/results 
    ''' </summary>
    ''' <param name="s"></param>
    ''' <param name="Prefix"></param>
    ''' <remarks></remarks>
    Public Sub AddStressParameters(ByRef s As clsStress, Prefix As String)
        Dim sIDX As Short
        Dim sName As String = ""
        Dim sVal As String = ""
        Dim sHead As String = ""
        Dim IsInternal As Boolean
        Try
            With s.StressList.Table.Rows
                For i As Short = 0 To .Count - 1
                    With .Item(i)
                        ' Only stress rows with column 2 True are added.
                        If CBool(.Item(2)) Then
                            sIDX = CShort(.Item(0))
                            ' Indexes 0 to 15 are built-in stresses named by StressText. Above 15
                            ' is custom stress sIDX - 16, so 17 is custom stress 1.
                            If sIDX <= 15 Then
                                sName = s.StressText(sIDX)
                                sName = sName.Replace(",", ";")
                                sVal = CStr(.Item(1))
                                sVal = sVal.Replace(",", ";")  'replace commas with ; as named differently on rw side 
                                AddParameter("Stress." & sName, sVal)
                            Else
                                ' external
                                If CustomStress.IsExternal(sIDX - 15 - 1) Then
                                    CustomStress.GetDescriptionFromName(CStr(.Item(1)), sHead, sName, sVal, IsInternal)
                                    sName = sHead & "." & sName
                                Else
                                    sName = CustomStress.GetName(sIDX - 15 - 1)
                                    IsInternal = CustomStress.IsInternal(sIDX - 15 - 1)
                                    sName = sName.Replace(",", ";")  'replace commas with ; as named differently on rw side 
                                    sVal = CustomStress.GetFormattedParameters(CStr(.Item(1)))
                                    sVal = sVal.Replace(",", ";")  'replace commas with ; as named differently on rw side 
                                End If
                                'change to Stress_ resulting in missed addition to stress parameters.then multiple tests cant have the same stresses unless 
                                ' they go in the full stress name but this doesnt work with outsput borgs.
                                'in net 4.2.3 restored that and added another stress list with the custtom stress in [[]] 
                                If IsInternal Then
                                    ' Internal custom stresses are named Prefix.name; the others
                                    ' are wrapped in square brackets.
                                    AddParameter(Prefix & "." & sName, sVal)
                                Else
                                    AddParameter("[" & Prefix & "." & sName & "]", sVal)
                                End If
                            End If

                        End If
                    End With
                Next
            End With
        Catch ex As Exception
            ExceptionHandler("AddStressParameters", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' stat column names by StatColumns index 
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared GetStatColumnNameByIDX() As String = {"AVG", "AVG", "MAX", "MIN", "RNG", "STD", "COV", "COD"}


    Public Sub New()
        Dim Cols As DataColumnCollection = Results.Columns
        ' Fixes the column order: 0 Name (primary key used by Rows.Find), 1 to 7 AVG MAX MIN RNG
        ' STD COV COD, and 8 C1 for cycle 1. StatColumns and MaxStatColumn index into this layout.
        Results.PrimaryKey = New DataColumn() {Cols.Add("Name")}
        For i As Byte = 1 To MaxStatColumn
            Cols.Add(GetStatColumnNameByIDX(i))
        Next

        Cols.Add("C1")

        Data.Columns.Add("Sample") 'as in waveform or tem
        ' While this is True, DataValueToIgnore has no effect.
        UseAllDataValues = True
    End Sub

    Public Function SetfromVariantArray(ByRef sourceAr(,) As Object, ByRef targetDT As DataTable) As Short
        Dim tDr As DataRow
        SetfromVariantArray = -1
        ' A Nothing target returns 0 and nothing changes; every path returns 0.
        If targetDT Is Nothing Then Return 0

        ' Columns are added to fit the source but never removed, so extra target columns stay
        ' empty.
        While targetDT.Columns.Count - 1 < UBound(sourceAr, 2)
            targetDT.Columns.Add()
        End While
        ' Existing rows are cleared before copying. Source bounds are zero-based, and the row
        ' index is Short.
        targetDT.Rows.Clear()
        For i As Short = 0 To UBound(sourceAr, 1)
            tDr = targetDT.NewRow()
            For j As Short = 0 To UBound(sourceAr, 2)
                tDr.Item(j) = sourceAr(i, j)
            Next
            targetDT.Rows.Add(tDr)
        Next
        Return 0
    End Function


    Public Function GetVariantArray(ByRef dt As DataTable) As Object(,)
        ' An empty table gives a 1 x 1 array holding "" rather than an empty array.
        If dt.Rows.Count = 0 Or dt.Columns.Count = 0 Then Return New Object(,) {{""}}
        Dim ARY(dt.Rows.Count - 1, dt.Columns.Count - 1) As Object
        For i = 0 To UBound(ARY, 1)
            Dim dr As DataRow = dt.Rows(i)
            For j = 0 To UBound(ARY, 2)
                ARY(i, j) = dr(j)
            Next
        Next
        Return ARY
    End Function
    ''' <summary>select statname between avg and cd returns a statistic ie. stdev for the first colums of data </summary>
    ''' <param name="StatName"></param>
    ''' <returns>(StatColumns enum ) 0 : 1:avg 2:max 3:min 4:rng 5:std 6:cov 7:cod </returns>
    ''' <remarks></remarks>
    Public Shared Function GetStatColumnIDXbyName(ByVal StatName As String) As Int16
        ' Matching ignores case and accepts an optional trailing dot, except RANGE and RNG, which
        ' take none. Anything else returns 0 (NameCol).
        Select Case StatName.ToUpper
            Case "AVG.", "AVG"
                Return StatColumns.AVGCOL
            Case "MAX.", "MAX"
                Return StatColumns.maxCOL
            Case "MIN.", "MIN"
                Return StatColumns.minCOL
            Case "RANGE", "RNG"
                Return StatColumns.RANGECOL
            Case "STD.", "STD"
                Return StatColumns.stdCOL
            Case "COV", "COV."
                Return StatColumns.CovCOL
            Case "COD", "COD."
                Return StatColumns.codCOL
            Case Else
                Return 0
        End Select
    End Function
    Public Sub AddParameters(colParameters As List(Of clsTestParam))
        For Each p As clsTestParam In colParameters
            ' Stores DisplayValue, while AddParameter(clsTestParam) stores Value.
            Me.Parameters.Add(New KeyValuePair(Of String, Object)(p.Parameter, p.DisplayValue))
        Next
    End Sub

    ''' <summary>
    ''' Lists every grade in Grades, for example "G1;G2;" and "Res AVG 1.2&lt;1.0; ". Both strings
    ''' end with their separator and are empty when Grades is empty.
    ''' </summary>
    Public Sub GetGradeFailStr(ByRef GradeFail As String, ByRef GradeMeasured As String)
        Dim GradeBuffer As New StringBuilder
        Dim GradeMeasuredBuffer As New StringBuilder

        For Grd As Short = 0 To Grades.Count - 1
            With Grades(Grd)
                GradeBuffer.Append(.GradeName & ";")
                GradeMeasuredBuffer.Append(.ResName & " " & .Stat & " " & .ResValue & .Oper & .Value & "; ")
            End With
        Next
        GradeFail = GradeBuffer.ToString
        GradeMeasured = GradeMeasuredBuffer.ToString
    End Sub
End Class
