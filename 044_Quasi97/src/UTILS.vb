Option Strict Off
Option Explicit On
Imports System.Text
Imports System.Runtime.InteropServices
Imports Quasi97.Q97

Public Module UTILS

    ''' <summary>
    ''' Module tag passed as the last argument to ExceptionHandler by the Try/Catch blocks below, so
    ''' reported errors can be traced to this module.
    ''' </summary>
    Private Const ErrModID As String = "Utils:"

    ''' <summary>
    ''' Puts the main window's menus in the state the current login gives them, as a test screen
    ''' becomes active: engineers get the main and engineering menus, other levels the operator's.
    ''' </summary>
    Public Sub GetActiveQSTMenus()
        ' Only the engineer level counts as engineering; every other level leaves the results and
        ' report groups disabled.
        Dim eng As Boolean = (Quasi.SecurityLevel = SecLevel.LEngineer)
        gModMain.EnableUIComponents(clsSubModMain.UIComp_Results, eng)
        gModMain.EnableUIComponents(clsSubModMain.UIComp_Report, eng)
        ' The third group is always enabled: the operator group when the login is engineer, the
        ' production group otherwise.
        gModMain.EnableUIComponents(IIf(eng, clsSubModMain.UIComp_Operator, clsSubModMain.UIComp_Production), True)
    End Sub

    ''' <summary>
    ''' With Auto, the ANSI or Unicode entry point is chosen for the platform; without it, as in the
    ''' next Declare, VB uses the ANSI entry point.
    ''' </summary>
    Public Declare Auto Function GetModuleHandle Lib "kernel32.dll" (ByVal lpModuleName As String) As IntPtr
    ''' <summary>
    ''' The caller owns the StringBuilder and must give it a capacity of at least nSize; the
    ''' returned count is the number of characters written into it.
    ''' </summary>
    Public Declare Function GetModuleFileName Lib "kernel32.dll" (<[In]> ByVal hModule As IntPtr, <Out()> ByVal lpFilename As StringBuilder, <[In], MarshalAs(UnmanagedType.U4)> ByVal nSize As Integer) As UInteger

    Public Sub AddToLstStatus(ByVal lst As ListBox, ByVal newline As String)
        lst.Items.Add(newline)
        ' Number of rows that fit in the list. "/" gives a Double that is rounded to Integer, so
        ' 100 px at 13 px per row becomes 8.
        Dim lv As Integer = lst.ClientSize.Height / lst.ItemHeight
        ' Scrolls so the newest item is on the last visible row: 20 items with 8 visible rows
        ' gives TopIndex 13. The value is held at 0 or more while the list is still short.
        lst.TopIndex = Math.Max(lst.Items.Count - lv + 1, 0)
    End Sub
    ''' <summary>
    ''' Shifts the array up by one slot so data sits at indices 1..n and index 0 stays 0.0; {5, 7}
    ''' becomes {0, 5, 7}. This matches sumPower and Fit3rdOrderWithout2nd, which skip index 0.
    ''' </summary>
    Public Function OneBased(ByVal srcAr() As Double) As Double()
        Dim SR As Double() = New Double(UBound(srcAr) + 1) {}
        Dim idx As Integer = 1
        For n As Integer = 0 To UBound(srcAr)
            SR(idx) = srcAr(n)
            idx += 1
        Next
        Return SR
    End Function

    ''' <summary>
    ''' Binds a late-bound list control to the enum. Column V is typed with the enum's underlying
    ''' integer type and holds the value; column D holds the member name shown to the user.
    ''' </summary>
    Public Sub CreateEnumDSource(ByVal dd As Type, ByRef cmbbox As Object)

        Dim dt As DataTable = New DataTable()
        dt.Columns.Add("V", [Enum].GetUnderlyingType(dd))
        dt.Columns.Add("D", GetType(String))

        For Each o In [Enum].GetValues(dd)
            dt.Rows.Add(New Object() {o, o.ToString()})
        Next

        cmbbox.DataSource = dt
        cmbbox.DisplayMember = "D"
        cmbbox.ValueMember = "V"

    End Sub


    Public Function QBColorNew(ByVal QBcolrIDX As Byte) As System.Drawing.Color

        ' QBColor returns the colour as &H00BBGGRR. The next line swaps the red and blue bytes and
        ' sets alpha to FF, so &H00332211 becomes &HFF112233 for FromArgb.
        Dim QBClrVal As Integer = QBColor(QBcolrIDX)
        Return Drawing.Color.FromArgb(&HFF000000 Or (QBClrVal And 255) << 16 Or QBClrVal And 65280 Or (QBClrVal And 16711680) >> 16)

    End Function
    Public Function StressDescription(ByVal strIDX As Short, ByRef tmp As clsStress) As String
        Dim returnstr As String = ""

        ' Indices outside the array bounds, including negatives, fall through to the default text.
        If strIDX >= 0 And strIDX <= UBound(tmp.StressDescriptionText) Then returnstr = tmp.StressDescriptionText(strIDX)
        If returnstr = "" Then returnstr = "No Description available for this item."

        ' The reset note is appended in every case, including the default text.
        returnstr += ControlChars.Cr + "All Items are reset at the end of the test."
        Return returnstr
    End Function
    ''' <summary>
    ''' Columns are only added, never removed. Captions come from a 1-based Collection, hence c + 1.
    ''' DataPropertyName is set to the caption so bound data fills the columns by matching name.
    ''' </summary>
    Public Sub InitTestFormInfogrid(ByRef grd As DataGridView)
        Dim c As Short
        Dim DataCaptions As New Collection

        ' With AutoGenerateColumns off, binding shows only the columns built here.
        grd.AutoGenerateColumns = False
        Quasi.InitInfoCollection(DataCaptions)
        While grd.Columns.Count < DataCaptions.Count
            Dim col As New DataGridViewTextBoxColumn
            grd.Columns.Add(col)
        End While
        grd.AllowUserToResizeColumns = True
        For c = 0 To grd.Columns.Count - 1
            grd.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
            grd.Columns(c).Name = DataCaptions(c + 1)
            grd.Columns(c).HeaderText = DataCaptions(c + 1)
            grd.Columns(c).DataPropertyName = DataCaptions(c + 1)
        Next
    End Sub

    ''' <summary>
    ''' Finds the first opening delimiter at or after StartLoc (0 is treated as 1) and tracks
    ''' nesting depth until it returns to zero. For "f(a(b)c)d" this gives OpenParenLoc 2,
    ''' CloseParenLoc 8 and InnerString "(a(b)c)", with the delimiters included.
    ''' </summary>
    Public Sub FindStringBetweenDelimmiters(ByRef tempstr As String, ByRef OpenParenLoc As Short, ByRef CloseParenLoc As Short, ByRef InnerString As String, Optional ByRef StartLoc As Short = 0, Optional ByRef OpenParenDelim As String = "(", Optional ByRef CloseParenDelim As String = ")")
        Dim i As Short
        Dim ParenCnt As Short

        OpenParenLoc = InStr(Math.Max(CInt(StartLoc), 1), tempstr, OpenParenDelim)

        ' If depth never returns to zero, CloseParenLoc keeps whatever value the caller passed in.
        For i = OpenParenLoc To Len(tempstr)
            If Mid(tempstr, i, 1) = OpenParenDelim Then ParenCnt = ParenCnt + 1
            If Mid(tempstr, i, 1) = CloseParenDelim Then ParenCnt = ParenCnt - 1

            If ParenCnt = 0 Then
                CloseParenLoc = i
                Exit For
            End If
        Next i
        InnerString = Mid(tempstr, OpenParenLoc, CloseParenLoc - OpenParenLoc + 1)
    End Sub
    'This function computes the 32-bit mask value for the bit range(s) defined
    Public Function GetMaskVal(ByVal BitFrom As Short, ByVal BitTo As Short) As UInteger
        Dim NextVal As Long
        Dim BitCntr As Short
        Dim RFrom As Short
        Dim RTo As Short

        ' The bit order is normalised, so (5, 3) and (3, 5) give the same mask.
        If BitFrom <= BitTo Then
            RFrom = BitFrom
            RTo = BitTo
        Else
            RFrom = BitTo
            RTo = BitFrom
        End If

        ' Built in a Long so that bit 31 fits before CUInt. For bits 3..5 the loop sets 8, 16 and
        ' 32, giving &H38.
        NextVal = 1L << RFrom
        GetMaskVal = 0

        For BitCntr = RFrom To RTo
            GetMaskVal = GetMaskVal Or CUInt(NextVal)
            NextVal = NextVal << 1
        Next
    End Function

    ''' <summary>
    ''' Splits on the first character of sDelim, or on a space if sDelim is empty. For "a,b,c" it
    ''' returns "a" and leaves sLine as "b,c". With no delimiter it returns the whole line and
    ''' empties sLine.
    ''' </summary>
    Public Function ParseNext(ByRef sLine As String, ByRef sDelim As String) As String
        Dim TDPos As Short
        Dim sAns As String
        Dim sAdv As String
        Dim Delim As String

        If sDelim = "" Then Delim = " " Else Delim = Left(sDelim, 1)
        TDPos = InStr(sLine, Delim)

        If TDPos Then
            sAns = Left(sLine, TDPos - 1)
            sAdv = Right(sLine, Len(sLine) - TDPos)
        Else
            sAns = sLine
            sAdv = ""
        End If
        sLine = sAdv
        ParseNext = sAns
    End Function
    ''' <summary>
    ''' Splits at the last occurrence of the delimiter. For "a,b,c" it returns "a,b" and leaves
    ''' sLine as "c". The InStr call only tests whether any delimiter is present.
    ''' </summary>
    Public Function ParseLast(ByRef sLine As String, ByRef sDelim As String) As String
        Dim TDPos As Short
        Dim sAns As String
        Dim sAdv As String
        Dim Delim As String
        Dim L As Short

        If sDelim = "" Then Delim = " " Else Delim = Left(sDelim, 1)
        TDPos = InStr(sLine, Delim)

        If TDPos Then
            For L = Len(sLine) To 1 Step -1
                If Mid(sLine, L, 1) = Delim Then
                    TDPos = L
                    Exit For
                End If
            Next
            sAns = Left(sLine, TDPos - 1)
            sAdv = Right(sLine, Len(sLine) - TDPos)
        Else
            sAns = sLine
            sAdv = ""
        End If
        sLine = sAdv
        ParseLast = sAns

    End Function
    ''' <summary>
    ''' Matches the whole multi-character delimiter. For "x::y::z" with "::" it returns "x" and
    ''' sLine becomes "y::z". Unlike ParseNext, a missing delimiter returns "" and leaves sLine
    ''' unchanged.
    ''' </summary>
    Public Function ParseNextString(ByRef sLine As String, ByRef sDelim As String) As String

        Dim DelimLen As Short
        Dim TDPos As Short
        Dim sAns As String
        Dim sAdv As String

        DelimLen = Len(sDelim)
        TDPos = InStr(sLine, sDelim)
        If TDPos Then
            sAns = Left(sLine, TDPos - 1)
            sAdv = Right(sLine, Len(sLine) - (TDPos + DelimLen - 1))
        Else
            sAns = ""
            sAdv = sLine
        End If
        sLine = sAdv
        ParseNextString = sAns

    End Function
    ''' <summary>
    ''' Sample standard deviation from running sums: (Σx² − (Σx)²/n)/(n − 1). For 2, 4, 6: (56 −
    ''' 144/3)/2 = 4, so the result is 2.
    ''' </summary>
    Public Function StdDev(ByRef sqsum As Double, ByRef ValSum As Double, ByVal n As Integer) As Double
        Dim AVar As Single

        Try
            If n > 1 And sqsum > 0 Then
                ' The variance is held in a Single. A small negative value from rounding is turned
                ' into 0 on the next line rather than passed to Sqrt.
                AVar = (sqsum - (ValSum ^ 2) / n) / (n - 1)
                If AVar > 0 Then StdDev = Math.Sqrt(AVar) Else StdDev = 0
            Else
                StdDev = 0
            End If
        Catch ex As Exception
            ExceptionHandler("StdDev", [ex], ErrModID)
            StdDev = 0
        End Try

    End Function
    ''' <summary>
    ''' Late-bound on test. It relabels existing grid columns from the 1-based DataColumns
    ''' collection; captions beyond the grid's column count are ignored.
    ''' </summary>
    Public Sub AddDataColumns(ByRef test)
        Try
            Dim a As Short
            Dim xgrd = test.TestForm.grdResult
            If Not test Is Nothing Then
                For a = 0 To test.DataColumns.count - 1
                    If Not xgrd.Columns.count <= a Then
                        xgrd.Columns(a).Caption = test.DataColumns(a + 1)
                    End If
                Next
            End If
        Catch ex As Exception
            ExceptionHandler("AddDataColumns", [ex], ErrModID)
        End Try
    End Sub
    Public Sub RemoveDataColumns(ByRef test)
        Try
            Dim xgrd = test.TestForm.grdResult
            If Not test Is Nothing Then
                ' Removes the column at index 0 repeatedly until the grid has none left.
                While xgrd.Columns.count <> 0
                    xgrd.Columns.Remove(0)
                End While
            End If
        Catch ex As Exception
            ExceptionHandler("AddDataColumns", [ex], ErrModID)
        End Try
    End Sub
    Public Function TotalStatColumns() As Short
        Dim iStat As Short
        Dim statColCnt As Short = 0
        For iStat = 1 To 7 'Index is shifted by one in the stat columns helper functions
            ' CLogic turns each enabled flag into 1, so the sum is the count of enabled
            ' statistics.
            statColCnt = statColCnt + CLogic(OptParams.StatEnabled(iStat))
        Next
        Return statColCnt
    End Function

    ''' <summary>
    ''' Checks the four recent-recipe slots 0..3. The result is a Short, so True is stored as -1 and
    ''' False as 0.
    ''' </summary>
    Public Function OnRecentFilesList(ByRef FileName) As Short
        Dim i As Short
        For i = 0 To 3
            If gModMain.RecentRecipe(i) = FileName Then
                OnRecentFilesList = True
                Exit Function
            End If
        Next i
        OnRecentFilesList = False
    End Function
    Public Sub UpdateFileMenu(ByVal FileName As String)
        ' The file is written first so that GetRecentFiles reloads a list that already holds the
        ' new entry.
        WriteRecentFiles(FileName)
        gModMain.GetRecentFiles()
    End Sub
    Public Sub SetProgressStatus(ByVal Percent As Double)
        ' Converts a percentage to a fraction; 45 becomes 0.45.
        gStatus(Nothing) = Percent / 100
    End Sub
    Public Sub SetStatusMessage(ByVal msg As String)
        gStatus.Message = msg
    End Sub
    ''' <summary>
    ''' Compares through myCDbl but returns the original element, not the converted number. An empty
    ''' array throws on index 0; the error is reported and 0 is returned.
    ''' </summary>
    Public Function MinArray(ByRef ValArray() As Object) As Object
        Dim MinIDX As Short
        Dim i As Short

        MinIDX = 0
        Try
            MinArray = ValArray(0)
            For i = MinIDX + 1 To UBound(ValArray)
                If myCDbl(ValArray(i)) < myCDbl(MinArray) Then
                    MinArray = ValArray(i)
                End If
            Next i
        Catch ex As Exception
            ExceptionHandler("MinArray", [ex], ErrModID)
            MinArray = 0
        End Try
    End Function
    Public Function MaxArray(ByRef ValArray() As Object) As Object
        Dim MaxIDX As Short
        Dim i As Short

        MaxIDX = 0
        Try
            For i = MaxIDX + 1 To UBound(ValArray)
                ' The current maximum is compared as stored, without myCDbl. On equal values the
                ' first index is kept. Any error returns 0 without being reported.
                If myCDbl(ValArray(i)) > ValArray(MaxIDX) Then
                    MaxIDX = i
                End If
            Next i
            MaxArray = ValArray(MaxIDX)
        Catch
            MaxArray = 0
        End Try
    End Function
    Public Function CLogic(ByVal data As Boolean) As Short
        ' Gives 1 for True, whereas CInt(True) would give -1, so sums of flags count upward.
        Return IIf(data, 1, 0)
    End Function
    ''' <summary>
    ''' Writes one row to a late-bound worksheet. StartRow is ByRef, so raising it to 1 also changes
    ''' the caller's variable.
    ''' </summary>
    Public Function Paste1DinExcel(ByRef WRKSheet As Object, ByRef StartRow As Integer, ByRef StartCol As Integer, ByVal DataVals() As Object) As Integer
        'Load Data Array into cellrange
        Dim tsht As Object
        Dim iCol As Integer
        Dim XLData(,) As Object

        tsht = WRKSheet
        If StartRow < 1 Then StartRow = 1
        ' Range.Value takes a 2-D array for a row, so the values are copied into a 1 × N array.
        ReDim XLData(0, UBound(DataVals))
        For iCol = 0 To UBound(DataVals)
            XLData(0, iCol) = DataVals(iCol)
        Next
        'Paste Data to Excel
        If DataVals.Length > 0 Then
            tsht.Range(tsht.Cells(StartRow, StartCol), tsht.Cells(StartRow, StartCol)).Resize(1, DataVals.Length).Value = XLData
        End If
        tsht = Nothing

        'Pick up next available Column
        Paste1DinExcel = StartCol + DataVals.Length
    End Function
    Public Function Paste2DinExcel(ByRef WRKSheet As Object, ByRef StartRow As Integer, ByRef StartCol As Integer, ByVal dt2d(,) As Object) As Integer
        'Load Data Array into cellrange
        Dim tsht As Object
        tsht = WRKSheet
        ' Assumes zero-based bounds: dt2d(4, 2) fills 5 rows and 3 columns.
        tsht.Range(tsht.Cells(StartRow, StartCol), tsht.Cells(StartRow, StartCol)).Resize(1 + UBound(dt2d, 1), 1 + UBound(dt2d, 2)).Value = dt2d
        tsht = Nothing

        'Pick up next available Column
        Paste2DinExcel = StartCol + UBound(dt2d, 2) + 1
    End Function
    ''' <summary>
    ''' Least-squares fit using Cramer's rule on the normal equations, whose matrix is [[n, Σx,
    ''' Σx³], [Σx, Σx², Σx⁴], [Σx³, Σx⁴, Σx⁶]] and whose right-hand side is [Σy, Σxy, Σx³y]. Only
    ''' indices 1..UBound are used, as produced by OneBased.
    ''' </summary>
    Public Sub Fit3rdOrderWithout2nd(ByRef xInput() As Double, ByRef yInput() As Double, ByRef A As Single, ByRef B As Single, ByRef c As Single)
        'This Routine Fits the Data Array provided to
        '               Y = A(X^3) + B(X) + c
        Dim xySq(), yXCube() As Double
        Dim i As Short

        ' Index 0 of both arrays stays 0 and is skipped. xySq holds x·y and yXCube holds x³·y.
        ReDim xySq(UBound(xInput)), yXCube(UBound(xInput))
        For i = 1 To UBound(xInput)
            xySq(i) = xInput(i) * yInput(i)
            yXCube(i) = (xInput(i) ^ 3) * yInput(i)
        Next
        Dim dnum As Single
        ' sumPower(x, 0) counts the points. If the determinant is 0, for example with fewer than
        ' three distinct x values, the Single divisions below give Infinity or NaN without raising
        ' an error.
        dnum = m3x3(sumPower(xInput, 0), sumPower(xInput, 1), sumPower(xInput, 3), _
                    sumPower(xInput, 1), sumPower(xInput, 2), sumPower(xInput, 4), _
                    sumPower(xInput, 3), sumPower(xInput, 4), sumPower(xInput, 6))
        ' Each unknown uses the system determinant with one column swapped for the right-hand
        ' side: column 1 gives c, column 2 gives B, column 3 gives A.
        c = m3x3(sumPower(yInput, 1), sumPower(xInput, 1), sumPower(xInput, 3), _
                  sumPower(xySq, 1), sumPower(xInput, 2), sumPower(xInput, 4), _
                  sumPower(yXCube, 1), sumPower(xInput, 4), sumPower(xInput, 6)) / dnum
        'solve for B
        B = m3x3(sumPower(xInput, 0), sumPower(yInput, 1), sumPower(xInput, 3), _
                      sumPower(xInput, 1), sumPower(xySq, 1), sumPower(xInput, 4), _
                      sumPower(xInput, 3), sumPower(yXCube, 1), sumPower(xInput, 6)) / dnum
        'solve for A
        A = m3x3(sumPower(xInput, 0), sumPower(xInput, 1), sumPower(yInput, 1), _
                    sumPower(xInput, 1), sumPower(xInput, 2), sumPower(xySq, 1), _
                    sumPower(xInput, 3), sumPower(xInput, 4), sumPower(yXCube, 1)) / dnum
    End Sub
    Function m3x3(ByRef a11 As Single, ByRef a12 As Single, ByRef a13 As Single, ByRef a21 As Single, ByRef a22 As Single, ByRef a23 As Single, ByRef a31 As Single, ByRef a32 As Single, ByRef a33 As Single) As Single
        ' Cofactor expansion down the first column.
        m3x3 = a11 * m2x2(a22, a23, a32, a33) _
            - a21 * m2x2(a12, a13, a32, a33) _
            + a31 * m2x2(a12, a13, a22, a23)
    End Function
    Function m2x2(ByRef a11 As Single, ByRef a12 As Single, ByRef a21 As Single, ByRef a22 As Single) As Single
        m2x2 = a11 * a22 - a12 * a21
    End Function
    Function sumPower(ByRef iInput() As Double, ByRef power As Short) As Single
        Dim i As Object
        sumPower = 0
        ' Starts at index 1. Raising to power 0 adds 1 for each element, so the sum equals the
        ' element count.
        For i = 1 To UBound(iInput)
            sumPower = (iInput(i) ^ power) + sumPower
        Next i
    End Function
    ''' <summary>
    ''' With DoRemove, a leading "[" causes both the first and the last character to be dropped, so
    ''' "[Test]" becomes "Test"; the last character is not checked. Without DoRemove, the name is
    ''' wrapped unless it already starts with "[".
    ''' </summary>
    Public Function ClearBrackets(ByRef TestName As String, Optional ByRef DoRemove As Boolean = True) As String
        If Len(TestName) = 0 Then
            ClearBrackets = "" 'We have an empty string! Nothing to be done. 
        ElseIf Left(TestName, 1) = "[" And DoRemove Then
            ClearBrackets = Mid(TestName, 2, Len(TestName) - 2)
        ElseIf Not DoRemove And Left(TestName, 1) <> "[" Then
            ClearBrackets = "[" & TestName & "]"
        Else
            ClearBrackets = TestName 'We've already done what we were told to.
        End If
    End Function

    Public Function FileNameNoPath(fullName As String) As String
        Return System.IO.Path.GetFileName(fullName)
    End Function

    Dim debugSW As New CStopWatchMM()
    ''' <summary>
    ''' The filter is active only while DoEvents runs, so pending WM_PAINT messages are dispatched.
    ''' Every other message taken during that pump is discarded rather than deferred, so no click or
    ''' key handler runs re-entrantly.
    ''' </summary>
    Public Sub DoPaintEvents()

        debugSW.Reset()
        System.Windows.Forms.Application.AddMessageFilter(PaintMessageFilter.Instance)
        System.Windows.Forms.Application.DoEvents()
        ' Must be removed; while the filter stays installed, the application would drop all input.
        System.Windows.Forms.Application.RemoveMessageFilter(PaintMessageFilter.Instance)
    End Sub

    Private Class PaintMessageFilter
        Implements IMessageFilter

        ''' <summary>
        ''' One shared instance, so the same object that was added can be removed.
        ''' </summary>
        Public Shared Instance As IMessageFilter = New PaintMessageFilter()

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            ' skip WM_PAINT
            Return Not (m.Msg = &HF)
        End Function
    End Class

    ''' <summary>
    ''' Nothing becomes the text NULL. Any other value comes out as its ToString text with no
    ''' quoting added.
    ''' </summary>
    Public Function NullableToDB(v As Object) As String
        If v Is Nothing Then
            NullableToDB = "NULL"
        Else
            NullableToDB = v.ToString()
        End If
    End Function

    Public Function NullableFromDB(p1 As Object, tt As Type) As Object
        If IsDBNull(p1) Then
            NullableFromDB = Nothing
        Else
            ' Converts at run time to the requested type; DBNull becomes Nothing.
            NullableFromDB = CTypeDynamic(p1, tt)
        End If
    End Function

    Public Function IndexLookup(LUTString As String, Value As String, Optional sep As String = ",") As Int16

        ' Only the first character of sep is used. Elements are not trimmed, so in "A, B" the
        ' value "B" is not found.
        Dim LUT As String() = LUTString.Split(CChar(sep))
        ' A substring pre-check only. IndexOf still needs an exact element, so "A,B,C" with "B"
        ' gives 1 and a partial match gives -1.
        If LUTString.Contains(Value) Then
            IndexLookup = Array.IndexOf(LUT, Value)
        Else
            IndexLookup = -1
        End If
    End Function
    Public Sub SetFromNullableDB(ByRef s As String, ByVal v As Object)
        ' On DBNull, s is left as it was, so the caller's default survives.
        If Not IsDBNull(v) Then s = v.ToString()
    End Sub

    Public Function CreateObjectWithWarning(className As String) As Object
        ' Creates the COM object from its ProgID. The notice is shown on every successful
        ' creation.
        Dim V As Object = CreateObject(className)
        Dim usrmsg As String
        Dim res As Integer
        If V IsNot Nothing Then
            usrmsg = "COM controls are about to become obsolete. Please upgrade " & className.ToUpper & " as soon as possible."
            gUserMsgBox(usrmsg, MsgBoxStyle.Information, "Quasi 97", res)
        End If
        Return V
    End Function

    ''' <summary>
    ''' Sign function that handles NaN by returning zero
    ''' </summary>
    ''' <param name="slope"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function Sign(slope As Single) As Integer
        ' Math.Sign throws ArithmeticException on NaN, so NaN is checked first.
        If Single.IsNaN(slope) Then
            Return 0
        Else
            Return Math.Sign(slope)
        End If
    End Function

    ''' <summary>
    ''' Sign function that handles NaN by returning zero
    ''' </summary>
    ''' <param name="slope"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function Sign(slope As Double) As Integer
        ' Same NaN guard as the Single overload.
        If Double.IsNaN(slope) Then
            Return 0
        Else
            Return Math.Sign(slope)
        End If
    End Function

    Public Function MathTrim(num As Double, min As Double, max As Double) As Double
        ' Clamps to [min, max]: (12, 0, 10) gives 10. If min exceeds max, the result is max.
        Return Math.Min(Math.Max(num, min), max)
    End Function

    Public Function MathTrim(num As Single, min As Single, max As Single) As Single
        ' Single-precision version of the same clamp.
        Return Math.Min(Math.Max(num, min), max)
    End Function
End Module
