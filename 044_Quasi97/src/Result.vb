' Collects one test's measurements and derives summary statistics from them. Per-cycle values
' arrive in two ways: AddResult writes named rows of Results, with one column per cycle from
' column 8, and AddData writes rows of data indexed by cycle. CalcStats then fills columns 1 to 7
' (AVG to COD) of each Results row, either across the row's cycle columns ("RESULT") or down a
' data column ("DATA"). Parameters holds name/value pairs, including stress settings, and Grades
' holds grading rows that GetGradeFailStr reads back. Lookups by name scan column 0 and return
' column 1, while AddInfo2 stamps the test's info table with run metadata.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic


''' <summary>
''' Exposed to COM with an automatically generated dual interface, so late-bound clients can call
''' its public members.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True), System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> Public Class Result
	''' <summary>
	''' Column indexes of the statistics within each Results row. Column 0 holds the result name,
	''' and per-cycle values start at column 8, right after COD.
	''' </summary>
	Public Enum ResultStats As Byte
		AVG = 1
		MAX = 2
		MIN = 3
		RNG = 4
		STD = 5
		COV = 6 'Coefficient of variation
        COD = 7 'Coefficient of Deviation
    End Enum

    ''' <summary>
    ''' Index 0 repeats AVG so that a ResultStats value can index the array directly, e.g.
    ''' ResultStats.STD (5) gives "STD".
    ''' </summary>
    Public Shared GetStatColumnNameByIDX() As String = {"AVG", "AVG", "MAX", "MIN", "RNG", "STD", "COV", "COD"}

    ''' <summary>
    ''' Tables created by GStrFunc.NewXarrayDB and used late bound. In Results and Parameters,
    ''' column 0 is the name that the Get lookups match.
    ''' </summary>
    Public data, Results, Parameters, Grades As Object
	Public GradeID As String = "" 'string to hold the summary of failed measurements
    ''' <summary>
    ''' When UseAllDataValues is False, CalcStats leaves every value equal to DataValueToIgnore out
    ''' of AVG, MIN, MAX, RNG and STD.
    ''' </summary>
    Public UseAllDataValues As Boolean
    Public DataValueToIgnore As Double
    ''' <summary>
    ''' Written as text into the test's info row by AddInfo2.
    ''' </summary>
    Public FailCode As Decimal
    Public PASSLIST As New clsCollection
    Public FAILLIST As New clsCollection
    ''' <summary>
    ''' Refreshed from Quasi.CurrentDataReference each time AddInfo2 runs.
    ''' </summary>
    Public DataReference As String
    Const ErrModID As String = "Result: "

    ''' <summary>
    ''' Array handed in and out through DataVariant; it starts as a 1x1 array.
    ''' </summary>
    Protected mvarDataArray

    ''' <summary>
    ''' Each table starts with no rows (upper row bound -1) and one column, so the first AddResult
    ''' or AddParameter writes row 0. UseAllDataValues defaults to True, which switches off
    ''' DataValueToIgnore filtering.
    ''' </summary>
    Public Sub New()
        data = GStrFunc.NewXarrayDB()
        Results = GStrFunc.NewXarrayDB()
        Parameters = GStrFunc.NewXarrayDB()
        Grades = GStrFunc.NewXarrayDB()
        data.redim(0, -1, 0, 0)
        Results.redim(0, -1, 0, 0)
        Parameters.redim(0, -1, 0, 0)
        Grades.redim(0, -1, 0, 0)
        UseAllDataValues = True
        mvarDataArray = New Object(0, 0) {}
    End Sub

    ''' <summary>
    ''' With DoSet True, a clone of DataArray is stored, so later changes to the caller's array
    ''' don't reach it; the clone is shallow, so object elements are shared. With DoSet False, the
    ''' stored array itself is handed back, not a copy.
    ''' </summary>
    Public Sub DataVariant(ByRef DataArray(,) As Object, ByRef DoSet As Boolean)
        'gets or sets a array of Variants stored in data sctucture
        If DoSet = True Then
            mvarDataArray = DataArray.Clone
        Else
            DataArray = mvarDataArray
        End If
    End Sub

	''' <summary>
	''' Equals ResultStats.COD, the last statistics column; per-cycle values begin one column later.
	''' </summary>
	Public Const MaxStatColumn As Byte = 7 'changed from CollNrows before everything moved to XArray
	' I shouldn't need to have the info column
    Public Sub AddInfo(ByRef test As Object, ByRef TestTime As Object)
        AddInfo2(test, TestTime)
    End Sub

    ''' <summary>
    ''' Writes run metadata into row infoIDX of test.info, all late bound. Two Try blocks keep a
    ''' missing Cycles member from stopping the rest: if reading test.Cycles fails, the cycle count
    ''' is recorded as 1. Any failure in the second block skips the remaining assignments and goes
    ''' to ExceptionHandler.
    ''' </summary>
    Public Overridable Sub AddInfo2(ByRef test As Object, ByVal TestTime As Single, Optional ByRef infoIDX As Short = 0)
        'assuming the table
        'me.resutls collection is allready added
        Try
            test.info(infoIDX, TestInfoCol.ColCycles) = test.Cycles
        Catch
            test.info(infoIDX, TestInfoCol.ColCycles) = 1
        End Try
        Try

            Dim TestName As String
            TestName = TestIDandSetup(test)
            test.info(infoIDX, TestInfoCol.ColGrade) = GradeID

            ' A CurrentHead of -1 is labelled "Static"; any other value is looked up in
            ' OptParams.hdSelect.
            If Quasi.CurrentHead = -1 Then
                test.info(infoIDX, TestInfoCol.ColHead) = "Static"
            Else
                test.info(infoIDX, TestInfoCol.ColHead) = OptParams.hdSelect(Quasi.CurrentHead, Options.HDSelEnum.HDLabelNew)
            End If

            ' TestTime is written with one to three decimals, e.g. 12.34567 becomes "12.346" and 5
            ' becomes "5.0".
            test.info(infoIDX, TestInfoCol.colTestTime) = Format(TestTime, "#0.0##") 'start time in ms
            test.info(infoIDX, TestInfoCol.colTestName) = TestName

            ' Date and time come from the clock at the moment of writing, not from TestTime.
            test.info(infoIDX, TestInfoCol.colDateCol) = Today.ToString("dd/MMM/yyyy")
            test.info(infoIDX, TestInfoCol.colTimeCol) = TimeOfDay.ToString("HH:mm:ss")
            test.info(infoIDX, TestInfoCol.colPartID) = SysParams.PartID
            test.info(infoIDX, TestInfoCol.colOperatorID) = SysParams.OperatorID
            test.info(infoIDX, TestInfoCol.colTesterID) = SysParams.TesterID
            test.info(infoIDX, TestInfoCol.colLotID) = SysParams.LotID
            test.info(infoIDX, TestInfoCol.colSpecID) = SysParams.SpecID
            test.info(infoIDX, TestInfoCol.colComments) = SysParams.Comments

            test.info(infoIDX, TestInfoCol.colFailCode) = CStr(FailCode)
            ' DataReference is kept in the field as well as written to the row.
            DataReference = Quasi.CurrentDataReference()
            test.info(infoIDX, TestInfoCol.coldataref) = DataReference
            test.info(infoIDX, TestInfoCol.colPartRef) = Quasi(CurHdw.MRChannel)
        Catch ex As Exception
            ExceptionHandler("AddInfo2", ex, ErrModID)
        End Try

    End Sub
    '--------------------------------------------------------------------------------------------------------------------------------
    ' Calc result stats
    '  Variables:
    '  NumOfResults = Number of results on a row after stat columns
    '--------------------------------------------------------------------------------------------------------------------------------
    Public Sub GetRawAvg(ByRef NumOfResults As Short)
        ' Collapses interleaved columns of data into NumOfResults averages per row: output column
        ' i is the mean of columns i, i+N, i+2N and so on (N = NumOfResults), and column 0 takes
        ' no part. Example with N = 2 and columns 1 to 4 holding 10, 20, 30, 40: column 1 becomes
        ' 20 and column 2 becomes 30. data is then resized to columns 0 to N and the averages are
        ' copied back.
        Dim row, X, j, Col As Short, i As Short
        Dim UnNorm As New clsXarrayShell
        UnNorm.xReDim(0, data.UpperBound(1), 0, NumOfResults)
        For row = 0 To data.UpperBound(1)

            'calc avg
            For i = 1 To NumOfResults
                X = 0
                UnNorm.Value(row, i) = 0

                For j = i To data.UpperBound(2) Step NumOfResults
                    X = X + 1
                    ' Running mean: with X values seen, the old mean times X-1 plus the new value,
                    ' divided by X. So 10 then 30 gives (0*0+10)/1 = 10, then (10*1+30)/2 = 20.
                    UnNorm.Value(row, i) = (UnNorm.Value(row, i) * (X - 1) + data.Value(row, j)) / X
                Next
            Next

        Next row

        'resize array so afterdown sampling sampling rate stat column will be correct
        data.ReDim(0, UnNorm.Upperbound(1), 0, NumOfResults)
        ' Only columns 1 to N are copied back; column 0 keeps whatever data.ReDim leaves there.
        For row = 0 To data.UpperBound(1)
            For Col = 1 To data.UpperBound(2)
                data.Value(row, Col) = UnNorm.Value(row, Col)
            Next
        Next row

    End Sub

    ''' <summary>
    ''' Marked obsolete. It pairs Results row j-1 with data column j-1 and stores the statistics as
    ''' formatted text, where CalcStats "DATA" stores rounded numbers.
    ''' </summary>
    <Obsolete()>
    Public Sub CalcStatsQST()
        'This function calculates AVG MAX MIN STD the stats for QST it is not needed any longer

        '======================================================================================================
        ' For QST
        '======================================================================================================
        Dim j, i, y As Short
        Dim X1, X2, X8 As Double


        Try
            For j = 1 To Results.UpperBound(1) + 1
                ' MIN and MAX start at +/-10000000, so any value inside that range replaces them.
                Results.Value(j - 1, ResultStats.MIN) = 10000000
                Results.Value(j - 1, ResultStats.MAX) = -10000000
                y = 0
                Results.Value(j - 1, ResultStats.AVG) = 0 'zero sum before calculation
                Results.Value(j - 1, ResultStats.STD) = 0 'zero sum before calculation
                X8 = 0
                ' X1 and X2 come from NormParams for this result's name, and each value is used as
                ' value*X1 + X2.
                NormParams.GetNormParams(Results.Value(j - 1, 0), X1, X2)
                For i = 0 To data.UpperBound(1)
                    ' An empty cell ends the column, so values after a gap are not counted.
                    If IsNothing(data.Value(i, (j - 1))) Then
                        Exit For
                    End If
                    'sum or summ results
                    Results.Value(j - 1, ResultStats.AVG) = myCDbl(Results.Value(j - 1, ResultStats.AVG)) + (myCDbl(data.Value(i, (j - 1))) * X1 + X2)
                    'CHANGE MIN Max
                    Results.Value(j - 1, ResultStats.MIN) = System.Math.Min(myCDbl(Results.Value(j - 1, ResultStats.MIN)), myCDbl(data.Value(i, (j - 1))) * X1 + X2)
                    Results.Value(j - 1, ResultStats.MAX) = System.Math.Max(myCDbl(Results.Value(j - 1, ResultStats.MAX)), myCDbl(data.Value(i, (j - 1))) * X1 + X2)
                    'CALCULATE STD
                    Results.Value(j - 1, ResultStats.STD) = myCDbl(Results.Value(j - 1, ResultStats.STD)) + ((myCDbl(data.Value(i, (j - 1))) * X1 + X2) ^ 2)
                    ' X8 keeps the plain sum while the STD column holds the sum of squares; StdDev
                    ' gets both plus the count y.
                    X8 = X8 + (myCDbl(data.Value(i, (j - 1))) * X1 + X2) 'real sum for std
                    y = y + 1 'N var for stats or num of results summed
                Next
                ' y is the number of values used, so a nonzero y means at least one value was
                ' read.
                If y Then
                    Results.Value(j - 1, ResultStats.AVG) = Format(Results.Value(j - 1, ResultStats.AVG) / y, "##0.0#")
                    Results.Value(j - 1, 8) = Results.Value(j - 1, ResultStats.AVG)
                    Results.Value(j - 1, ResultStats.RNG) = Format(Results.Value(j - 1, ResultStats.MAX) - Results.Value(j - 1, ResultStats.MIN), "##0.0#")
                    Results.Value(j - 1, ResultStats.STD) = Format(StdDev(Results.Value(j - 1, ResultStats.STD), X8, y), "##0.0####")
                    Results.Value(j - 1, ResultStats.MIN) = Format(Results.Value(j - 1, ResultStats.MIN), "##0.0#")
                    Results.Value(j - 1, ResultStats.MAX) = Format(Results.Value(j - 1, ResultStats.MAX), "##0.0#")
                Else
                    ' With no values counted, the statistics are taken from the cell in row i-1 of
                    ' the column, with zero range and spread.
                    Results.Value(j - 1, ResultStats.AVG) = Format(data.Value(i - 1, (j - 1)), "##0.0#")
                    Results.Value(j - 1, 8) = Format(data.Value(i - 1, (j - 1)), "##0.0#")
                    Results.Value(j - 1, ResultStats.RNG) = 0
                    Results.Value(j - 1, ResultStats.STD) = 0
                    Results.Value(j - 1, ResultStats.MIN) = Format(data.Value(i - 1, (j - 1)), "##0.0#")
                    Results.Value(j - 1, ResultStats.MAX) = Format(data.Value(i - 1, (j - 1)), "##0.0#")
                End If
                ' COV and COD are STD and RNG divided by AVG; a zero AVG takes the raw cell
                ' instead of dividing.
                If Results.Value(j - 1, ResultStats.AVG) <> 0 Then
                    Results.Value(j - 1, ResultStats.COV) = Format(Results.Value(j - 1, ResultStats.STD) / Results.Value(j - 1, ResultStats.AVG), "##0.0#####")
                    Results.Value(j - 1, ResultStats.COD) = Format(Results.Value(j - 1, ResultStats.RNG) / Results.Value(j - 1, ResultStats.AVG), "##0.0#####")
                Else
                    Results.Value(j - 1, ResultStats.COV) = Format(data.Value(i - 1, j - 1), "##0.0#")
                    Results.Value(j - 1, ResultStats.COD) = Format(data.Value(i - 1, j - 1), "##0.0#")
                End If

            Next

        Catch ex As Exception
            ExceptionHandler("Result", ex, ErrModID)
        End Try

    End Sub

    ' Calc result stats
    '  Variables:
    '  ResType = Indicates which array we are calculating Result or Data (passed through the tag property)
    '  StrtCol = Column number to start the second pass of averaging
    '
    ' 8/19/2016
    ' Fixed bug. A select case block wouldn't work because the LateSet needs to be wrap in parenthesizes.
    ' This was causing issue in the results array
    Public Sub CalcStats(ByRef ResType As String, Optional ByRef StrtCol As Short = 1)
        '======================================================================================================
        ' For QST
        '======================================================================================================
        Dim row, AvgCount, k As Short, col As Short, c As Short
        ' Fills columns AVG to COD of Results. "RESULT" works across each row, over its per-cycle
        ' columns 8 and up. "DATA" works down data column StrtCol + r for Results row r,
        ' normalizing each value with the NormParams of the row's name. In both cases the sum of
        ' squares is built up in the STD column and turned into a deviation by
        ' StdDev(sumOfSquares, sum, count). Any other ResType does nothing.
        Dim Value, sum, V5, V6 As Double


        Try
            ' ResType is ByRef, so the caller's variable is left upper-cased; the match is
            ' therefore case-insensitive.
            ResType = UCase(ResType)

            Select Case ResType
                Case "RESULT"
                    'calc result stats
                    For row = 0 To Results.UpperBound(1)
                        ' Rows whose AVG column holds a number get numeric statistics; AddResult
                        ' puts the latest value in that column. Other rows get their distinct
                        ' texts joined.
                        If IsNumeric(Results.Value(row, ResultStats.AVG)) Then
                            'add mix an max to data values
                            Results.Value(row, ResultStats.MIN) = myCDbl(Results.Value(row, 8)) 'MinFirstResultCol
                            Results.Value(row, ResultStats.MAX) = myCDbl(Results.Value(row, 8)) 'MinFirstResultCol

                            AvgCount = 0
                            'set zero sum before calculation
                            Results.Value(row, ResultStats.AVG) = 0
                            Results.Value(row, ResultStats.STD) = 0
                            'now calc avg and change mins and maxes
                            sum = 0
                            For col = 8 To Results.UpperBound(2) 'start with first result value
                                Value = myCDbl(Results.Value(row, col))
                                ' A value is skipped only when filtering is on and it equals
                                ' DataValueToIgnore exactly. Example with values 2, 4, 6 all
                                ' counted: sum 12, sum of squares 56, count 3, AVG 4, MIN 2, MAX
                                ' 6, RNG 4 and COD 4/4 = 1.
                                If (Value <> DataValueToIgnore) Or (UseAllDataValues = True) Then
                                    Results.Value(row, ResultStats.MIN) = If(AvgCount = 0, Value, System.Math.Min(myCDbl(Results.Value(row, ResultStats.MIN)), Value))
                                    Results.Value(row, ResultStats.MAX) = If(AvgCount = 0, Value, System.Math.Max(myCDbl(Results.Value(row, ResultStats.MAX)), Value))
                                    'do std
                                    Results.Value(row, ResultStats.STD) = myCDbl(Results.Value(row, ResultStats.STD)) + Value ^ 2
                                    sum = sum + Value
                                    AvgCount = AvgCount + 1
                                End If
                            Next col

                            ' If every value was ignored, AVG is 0, MIN and MAX keep the column-8
                            ' seed, RNG is 0, and COV and COD are forced to 0 below.
                            If AvgCount > 0 Then
                                Results.Value(row, ResultStats.AVG) = System.Math.Round(sum / AvgCount, 3)
                            Else
                                Results.Value(row, ResultStats.AVG) = 0
                            End If

                            Results.Value(row, ResultStats.RNG) = System.Math.Round(Results.Value(row, ResultStats.MAX) - Results.Value(row, ResultStats.MIN), 3)
                            Results.Value(row, ResultStats.MAX) = System.Math.Round(Results.Value(row, ResultStats.MAX), 3)

                            ' STD becomes a deviation only when the sum of squares is nonzero,
                            ' which also keeps a zero count away from StdDev.
                            If Results.Value(row, ResultStats.STD) <> 0 Then Results.Value(row, ResultStats.STD) = System.Math.Round(StdDev(Results.Value(row, ResultStats.STD), sum, AvgCount), 5)
                            Results.Value(row, ResultStats.MIN) = System.Math.Round(Results.Value(row, ResultStats.MIN), 3)
                            ' COV and COD need both a nonzero AVG and a nonzero STD; otherwise
                            ' both are 0, even when RNG is not.
                            If Results.Value(row, ResultStats.AVG) <> 0 And Results.Value(row, ResultStats.STD) <> 0 Then
                                Results.Value(row, ResultStats.COV) = System.Math.Round(Results.Value(row, ResultStats.STD) / Results.Value(row, ResultStats.AVG), 3)
                                Results.Value(row, ResultStats.COD) = System.Math.Round(Results.Value(row, ResultStats.RNG) / Results.Value(row, ResultStats.AVG), 3)
                            Else
                                Results.Value(row, ResultStats.COV) = 0
                                Results.Value(row, ResultStats.COD) = 0
                            End If

                        Else
                            'not numeric: join the distinct values of the row
                            For col = 8 To Results.UpperBound(2)
                                ' Joining compares each cell with the text built so far, not with
                                ' each earlier value: "A","A","B" gives "A_B", while "A","B","A"
                                ' gives "A_B_A". Empty cells after column 8 are skipped.
                                If col = 8 Then
                                    Results.Value(row, ResultStats.AVG) = Results.Value(row, col)
                                ElseIf Results.Value(row, ResultStats.AVG) <> Results.Value(row, col) And Results.Value(row, col) <> "" Then
                                    Results.Value(row, ResultStats.AVG) = Results.Value(row, ResultStats.AVG) & "_" & Results.Value(row, col)
                                End If
                            Next col
                            ' Every statistics column receives the same joined text, so a lookup
                            ' of any stat returns it.
                            Results.Value(row, ResultStats.RNG) = Results.Value(row, ResultStats.AVG)
                            Results.Value(row, ResultStats.MAX) = Results.Value(row, ResultStats.AVG)
                            Results.Value(row, ResultStats.STD) = Results.Value(row, ResultStats.AVG)
                            Results.Value(row, ResultStats.MIN) = Results.Value(row, ResultStats.AVG)
                            Results.Value(row, ResultStats.COV) = Results.Value(row, ResultStats.AVG)
                            Results.Value(row, ResultStats.COD) = Results.Value(row, ResultStats.AVG)
                        End If
                    Next


                Case "DATA"
                    'add calculations here
                    row = Results.UpperBound(1)
                    ' row is reused as the last Results row to process: the smaller of the last
                    ' Results row and the last data column past StrtCol. Example: Results rows 0
                    ' to 4, data columns 0 to 4 and StrtCol 1 give min(4, 3) = 3, so rows 0 to 3
                    ' use data columns 1 to 4.
                    If row > (data.UpperBound(2) - StrtCol) Then row = (data.UpperBound(2) - StrtCol)

                    For col = 0 To row
                        Results.Value(col, ResultStats.AVG) = 0
                        Results.Value(col, ResultStats.STD) = 0
                        sum = 0
                        AvgCount = 0
                        Results.Value(col, ResultStats.MIN) = 0
                        Results.Value(col, ResultStats.MAX) = 0
                        ' c is the last data row; each data row is one cycle, as AddData writes
                        ' it.
                        c = data.UpperBound(1)

                        ' This first pass only seeds MIN and MAX from the first cell not excluded
                        ' by DataValueToIgnore, read without normalization; the first value counted
                        ' below replaces them.
                        For k = 0 To c
                            ' This seed check compares the raw cell with DataValueToIgnore, while
                            ' the counting loop below compares the normalized value.
                            If UseAllDataValues = True Or data.Value(k, col + StrtCol) <> DataValueToIgnore Then
                                Results.Value(col, ResultStats.MIN) = myCDbl(data.Value(k, col + StrtCol))
                                Results.Value(col, ResultStats.MAX) = myCDbl(data.Value(k, col + StrtCol))
                                Exit For 'only want to add the first non bad(ignore data values) this is after a calc that looks for bad blocks
                            End If
                        Next k 'data row
                        ' V5 and V6 scale and offset each value of this column as value*V5 + V6,
                        ' looked up by the name of the Results row.
                        NormParams.GetNormParams(Results.Value(col, 0), V5, V6)
                        For k = 0 To c
                            ' An empty cell ends the column.
                            If IsNothing(data.Value(k, col + StrtCol)) Then
                                Exit For
                            End If
                            Value = myCDbl(data.Value(k, col + StrtCol)) * V5 + V6
                            'sum or summ results
                            If (Not UseAllDataValues) And (Value = DataValueToIgnore) Then 'if value to ignore just exclude from average
                            Else
                                Results.Value(col, ResultStats.AVG) = myCDbl(Results.Value(col, ResultStats.AVG)) + Value
                                'CHANGE MIN Max
                                Results.Value(col, ResultStats.MIN) = If(AvgCount = 0, Value, System.Math.Min(myCDbl(Results.Value(col, ResultStats.MIN)), Value))
                                Results.Value(col, ResultStats.MAX) = If(AvgCount = 0, Value, System.Math.Max(myCDbl(Results.Value(col, ResultStats.MAX)), Value))
                                'CALCULATE STD
                                Results.Value(col, ResultStats.STD) = myCDbl(Results.Value(col, ResultStats.STD)) + Value ^ 2
                                sum = sum + Value
                                AvgCount = AvgCount + 1
                            End If
                        Next k
                        ' AVG is also copied into column 8, the first per-cycle column.
                        If AvgCount Then
                            Results.Value(col, ResultStats.AVG) = System.Math.Round(myCDbl(Results.Value(col, ResultStats.AVG)) / AvgCount, 3)
                            Results.Value(col, 8) = Results.Value(col, ResultStats.AVG)
                            Results.Value(col, ResultStats.RNG) = System.Math.Round(Results.Value(col, ResultStats.MAX) - Results.Value(col, ResultStats.MIN), 3)
                            Results.Value(col, ResultStats.STD) = System.Math.Round(StdDev(Results.Value(col, ResultStats.STD), sum, AvgCount), 5)
                            Results.Value(col, ResultStats.MIN) = System.Math.Round(Results.Value(col, ResultStats.MIN), 3)
                            Results.Value(col, ResultStats.MAX) = System.Math.Round(Results.Value(col, ResultStats.MAX), 3)
                        Else
                            'backup to data if all data values are to be ignored with the current blocks used
                            Results.Value(col, ResultStats.AVG) = System.Math.Round(myCDbl(data.Value(0, col + StrtCol)), 2)
                            ' The fallback reads data row 0 raw, without normalization, rounded to
                            ' 2 decimals.
                            Results.Value(col, 8) = System.Math.Round(myCDbl(data.Value(0, col + StrtCol)), 2)
                            Results.Value(col, ResultStats.RNG) = 0
                            Results.Value(col, ResultStats.STD) = 0
                            Results.Value(col, ResultStats.MIN) = Results.Value(col, ResultStats.AVG)
                            Results.Value(col, ResultStats.MAX) = Results.Value(col, ResultStats.AVG)
                        End If
                        ' Example: AVG 4 and RNG 4 give COD 1. COV is kept to 6 decimals and COD
                        ' to 3.
                        If Results.Value(col, ResultStats.AVG) <> 0 Then
                            Results.Value(col, ResultStats.COV) = System.Math.Round(Results.Value(col, ResultStats.STD) / Results.Value(col, ResultStats.AVG), 6)
                            Results.Value(col, ResultStats.COD) = System.Math.Round(Results.Value(col, ResultStats.RNG) / Results.Value(col, ResultStats.AVG), 3)
                        Else
                            Results.Value(col, ResultStats.COV) = System.Math.Round(0, 2)
                            Results.Value(col, ResultStats.COD) = System.Math.Round(0, 2)
                        End If
                    Next col

            End Select 'ResType

        Catch ex As Exception
            ExceptionHandler("Result: CalcStats", ex, ErrModID)
        End Try

    End Sub


    ''' <summary>
    ''' Records one cycle's value for a named result and returns the row it went to. Cycle 1 appends
    ''' a new row, storing the value in columns 1 and 8, so repeating a name at cycle 1 makes a
    ''' second row. Later cycles find the first row with that name, write column 7 + cycle (cycle 3
    ''' goes to column 10) and overwrite column 1. The row count grows but the column count is kept,
    ''' so Results must already reach column 7 + cycle.
    ''' </summary>
    Public Overridable Function AddResult(ByVal name As String, ByVal Value As Object, ByVal cycle As Short, Optional ByVal fmt As String = "") As Short
        Try
            ' The name and value go through NormParams.NormalizeResult before they are stored.
            NormParams.NormalizeResult(name, Value)

            Dim i As Short, StatsCols As Short
            If cycle = 1 Then
                StatsCols = Results.UpperBound(1) + 1
                Results.ReDim(0, StatsCols, 0, Results.UpperBound(2))
                Results.Value(StatsCols, 0) = name
                ' Any non-empty fmt selects the fixed "##0.0##" format, up to three decimals; the
                ' text of fmt itself is not used.
                If fmt <> "" Then
                    Results.Value(StatsCols, 7 + cycle) = Format(Value, "##0.0##")
                    Results.Value(StatsCols, 1) = Format(Value, "##0.0##")
                Else
                    Results.Value(StatsCols, 7 + cycle) = Value
                    Results.Value(StatsCols, 1) = Value
                End If
            Else 'if 2nd cycle or more look for the name already entered
                StatsCols = Results.UpperBound(1)
                For i = 0 To StatsCols
                    If Results.Value(i, 0) = name Then Exit For
                Next i
                ' An unknown name at a later cycle writes nothing, and the return value is then
                ' the last row index.
                If i <= StatsCols Then
                    Results.Value(i, 7 + cycle) = Value
                    Results.Value(i, 1) = Value
                End If
            End If
            AddResult = StatsCols

        Catch ex As Exception
            ExceptionHandler("Result:AddResult", ex, ErrModID)
            ' 0 is returned on error, which is also a valid row index.
            AddResult = 0
        End Try

    End Function

    ''' <summary>
    ''' Writes Value into data row cycle - 1, at the column DistFromEnd places before the last one,
    ''' and returns the last column index. Example: last column 10, DistFromEnd 2 and cycle 3 write
    ''' row 2, column 8. Nothing here resizes data, so the row and column must already exist.
    ''' </summary>
    Public Function AddData(ByRef Value As Object, ByRef cycle As Object, Optional ByRef DistFromEnd As Short = 0, Optional ByRef fmt As Boolean = False) As Short
        'return the next avaible index
        Dim i As Short
        Try
            i = DistFromEnd 'to hold frozen index added for post data
            If fmt Then
                data.Value(cycle - 1, data.UpperBound(2) - i) = Format(Value, "##0.0##")
            Else
                data.Value(cycle - 1, data.UpperBound(2) - i) = Value
            End If

        Catch ex As Exception
            ExceptionHandler("Result:AddResult", ex, ErrModID)
            Exit Function
        Finally
            ' Finally runs even after the Exit Function in Catch, so the last column index is
            ' returned on failure too.
            AddData = data.UpperBound(2)
        End Try

    End Function

    ''' <summary>
    ''' Returns column 1 + Stat of the first row with this name, with Stat clamped to 0..6, so 0
    ''' reads AVG and 6 reads COD. An unknown name gives an empty string.
    ''' </summary>
    Public Function GetResultStatistic(ByVal name As String, ByVal Stat As Short) As Object

        Dim i As Short
        'check for a valid stat
        If Stat < 0 Then Stat = 0
        If Stat > 6 Then Stat = 6
        For i = 0 To Results.Count(1) - 1
            If Results.Value(i, 0) = name Then
                GetResultStatistic = Results.Value(i, 1 + Stat)
                Exit Function
            End If
        Next i
        GetResultStatistic = ""
    End Function
    '9/25/2012: Problem with handling exceptions inside of functions a try end block should be used in the funciton.
    '           GetResult could return an error code and temperatures have normally values such as -100; below so to trap
    '           for an error in the result class we cannot use a number that a measurement could return; therefore I am
    '           switching to string. Also changing calling code to properly trap the error code.

    Public Function GetResult(ByRef name As Object) As Object
        ' Returns column 1 of the first row whose name matches: AVG after CalcStats, otherwise the
        ' latest value AddResult stored. -1 stays as the result when no row matches or the scan
        ' throws.
        GetResult = -1
        Try
            Dim c As Short
            For c = 0 To Results.Count(1) - 1
                If Results.Value(c, 0) = name Then
                    GetResult = Results.Value(c, 1)
                    Exit Function
                End If
            Next c
        Catch ex As Exception

            ExceptionHandler("Result:GetResult", ex, ErrModID)
        End Try

    End Function

    ''' <summary>
    ''' Same scan over Parameters: the value column of the first match, or -1.
    ''' </summary>
    Public Function GetParameter(ByRef name As Object) As Object
        GetParameter = -1
        Try

            Dim c As Short
            For c = 0 To Parameters.Count(1) - 1
                If Parameters.Value(c, 0) = name Then
                    GetParameter = Parameters.Value(c, 1)
                    Exit Function
                End If
            Next c

        Catch ex As Exception

            ExceptionHandler("Result:GetParameter", ex, ErrModID)
        End Try
    End Function

    ''' <summary>
    ''' Reads column 1 of data row index; returns -1 on error.
    ''' </summary>
    Public Function GetData(ByRef index As Object) As Object
        Try
            GetData = data.Value(index, 1)
        Catch ex As Exception
            ExceptionHandler("Result:GetData", ex, ErrModID)
            GetData = -1
        End Try
    End Function

    ''' <summary>
    ''' Appends a name/value row to Parameters and returns its index. A duplicate name is appended
    ''' again, and GetParameter returns the first one. The ReDim keeps Parameters at two columns.
    ''' </summary>
    Public Function AddParameter(ByRef name As String, ByVal Value As String) As Short
        Try

            Dim StatsCols As Short
            StatsCols = Parameters.UpperBound(1) + 1
            Parameters.ReDim(0, StatsCols, 0, 1)
            Parameters.Value(StatsCols, 0) = name
            Parameters.Value(StatsCols, 1) = Value

            AddParameter = StatsCols
        Catch ex As Exception
            ExceptionHandler("Result:AddParameter", ex, ErrModID)
            ' On error the current last row index is returned.
            AddParameter = Parameters.upperbound(1)
        End Try
    End Function


    ''' <summary>
    ''' Parameter names get the "Stress." prefix.
    ''' </summary>
    Public Sub AddStressParameters(ByRef Stress As clsStress)
        AddStressParamsCommon(Stress, "Stress.")
    End Sub

    ''' <summary>
    ''' Adds one parameter per enabled row of s.StressList (column 2 true), starting at row 1.
    ''' Column 0 is a stress id: ids up to 15 are named by s.StressText and take column 1 as their
    ''' value, and higher ids map to custom stress id - 16. Commas in names and values become
    ''' semicolons outside the external branch. Hidden custom stresses are stored with the name in
    ''' square brackets, e.g. "[Stress.Name]".
    ''' </summary>
    Private Sub AddStressParamsCommon(ByRef s As clsStress, ByVal Prefix As String)
        Dim idx As Short
        Dim s1 As String = ""
        Dim sv As String = ""
        Dim sn As String = ""
        Dim isVisible As Boolean
        Try

            For idx = 1 To s.StressList.Upperbound(1)
                If CBool(s.StressList(idx, 2)) Then
                    Select Case CShort(s.StressList(idx, 0))
                        Case Is <= 15
                            s1 = s.StressText(CShort(s.StressList(idx, 0)))
                            s1 = s1.Replace(",", ";")
                            sv = s.StressList(idx, 1)
                            sv = sv.Replace(",", ";")
                            AddParameter(Prefix & s1, sv)
                        Case Else
                            ' The custom index is id - 16, so id 16 is custom stress 0.
                            If CustomStress.IsExternal(CShort(s.StressList(idx, 0) - 15 - 1)) Then
                                ' External stresses take name, description, value and visibility
                                ' from GetDescriptionFromName. The parameter name is the returned
                                ' name and description joined by a dot.
                                CustomStress.GetDescriptionFromName(s.StressList(idx, 1), sn, s1, sv, isVisible, 0)
                                s1 = sn & "." & s1
                            Else
                                s1 = CustomStress.GetName(CShort(s.StressList(idx, 0) - 15 - 1))
                                isVisible = CustomStress.IsVisible(CShort(s.StressList(idx, 0) - 15 - 1))
                                s1 = s1.Replace(",", ";")
                                sv = CustomStress.GetFormattedParameters(s.StressList(idx, 1), "")
                                sv = sv.Replace(",", ";")
                            End If
                            ' Both branches above assign isVisible before this test.
                            If isVisible Then
                                AddParameter(Prefix & s1, sv)
                            Else
                                AddParameter("[" & Prefix & s1 & "]", sv)
                            End If
                    End Select
                End If
            Next
        Catch ex As Exception
            ExceptionHandler("AddStressCommon " & Prefix, ex, ErrModID)
        End Try
    End Sub


    ''' <summary>
    ''' Parameter names get the "PreConditioning." prefix.
    ''' </summary>
    Public Sub AddPreConditioningParameters(ByRef PreConditioning As clsStress)
        AddStressParamsCommon(PreConditioning, "PreConditioning.")
    End Sub

    ''' <summary>
    ''' Copies a two-dimensional .NET array into the table targetAr, resizing it to the source
    ''' bounds. It returns 0 after a copy, and -1 when targetAr is Nothing or the source is empty.
    ''' An empty source leaves targetAr with no rows but its column count.
    ''' </summary>
    Public Function SetfromVariantArray(ByRef sourceAr As Object, ByRef targetAr As Object) As Short
        'copy from one array to another
        Dim C, r As Short
        SetfromVariantArray = -1
        If Not targetAr Is Nothing Then
            If (UBound(sourceAr, 1) < 0) Or (UBound(sourceAr, 2) < 0) Then
                targetAr.ReDim(0, -1, 0, targetAr.UpperBound(2))
            Else
                targetAr.ReDim(0, UBound(sourceAr, 1), 0, UBound(sourceAr, 2))
                For r = 0 To UBound(sourceAr, 1)
                    For C = 0 To UBound(sourceAr, 2)
                        targetAr.Value(r, C) = sourceAr(r, C)
                    Next C
                Next r
                SetfromVariantArray = 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Reverse of SetfromVariantArray: copies the table into a new Object(,) array with the same
    ''' bounds. A table with no rows or columns gives a zero-size array whose UBound is -1, so
    ''' callers' loops run zero times.
    ''' </summary>
    Public Function GetVariantArray(ByRef XArrPtr As Object) As Object
        Dim C, r As Short
        If XArrPtr.UpperBound(1) < 0 Or XArrPtr.UpperBound(2) < 0 Then
            GetVariantArray = New Object(-1, -1) {}
            Exit Function
        End If
        Dim ar(XArrPtr.UpperBound(1), XArrPtr.UpperBound(2)) As Object
        For r = 0 To XArrPtr.UpperBound(1)
            For C = 0 To XArrPtr.UpperBound(2)
                ar(r, C) = XArrPtr.Value(r, C)
            Next
        Next
        GetVariantArray = ar
    End Function


    ''' <summary>
    ''' Maps a stat name, case-insensitively and with or without a trailing dot, to its ResultStats
    ''' column. RNG is also accepted as "RANGE", and any unknown name gives AVG.
    ''' </summary>
    Public Shared Function GetStatColumnIDXbyName(ByVal StatName As String) As Short
        '1	Avg., 2	Max., 3	Min., 4	Rng., 5	Std., 6	CoV, 7	CoD
        Select Case StatName.ToUpper
            Case "AVG.", "AVG"
                Return ResultStats.AVG
            Case "MAX.", "MAX"
                Return ResultStats.MAX
            Case "MIN.", "MIN"
                Return ResultStats.MIN
            Case "RANGE", "RNG"
                Return ResultStats.RNG
            Case "STD.", "STD"
                Return ResultStats.STD
            Case "COV.", "COV"
                Return ResultStats.COV
            Case "COD.", "COD"
                Return ResultStats.COD
            Case Else
                'default to average
                Return ResultStats.AVG
        End Select
  
    End Function

    ''' <summary>
    ''' Builds two "; "-separated strings from the Grades table, one entry per row. GradeFail gets
    ''' column 5 of each row. GradeMeasured gets column 0, a space, column 2, a space, then columns
    ''' 1, 3 and 4 run together. Example row "G1", "1", "2.5", "3", "" gives "G1 2.5 13; ". With no
    ''' grade rows, both strings are empty.
    ''' </summary>
    Public Sub GetGradeFailStr(ByRef GradeFail As String, ByRef GradeMeasured As String)
        Dim sbFailList As New Text.StringBuilder
        Dim sbMeasuredList As New Text.StringBuilder
        Dim idx As Integer
        Const GradeMeasuredCol As Integer = 5
        ' see DumpGradesToLog() for an example and DataSources.vb for the data flow
        'Grade under Other section the columns that are used
        '                        0     GradeID,			// Short string, part of the Name
        '		                1     m_minCol,			// Min limit column within Grade
        '		                2     tCol,				// measured column within Grade
        '		                3     m_maxCol,			// Max limit column within Grade
        '		                4     mattchcol,			// string if we're grading disjoint values (like from multiple ranges)
        '		                5     m_actGrade 			// Actual Grade
        Dim vr As Object(,) = GetVariantArray(Grades)
        For idx = 0 To UBound(vr, 1)
            sbFailList.Append(CStr(vr(idx, GradeMeasuredCol)) & "; ")  ' display the measured value first in case the FailList is truncated
            sbMeasuredList.Append(CStr(vr(idx, 0)) & " " & CStr(vr(idx, 2)) & " " & CStr(vr(idx, 1)) & CStr(vr(idx, 3)) & CStr(vr(idx, 4)) & "; ")
        Next idx
        GradeFail = sbFailList.ToString
        GradeMeasured = sbMeasuredList.ToString
        Return
    End Sub
End Class
