''' <summary>
''' Scores is filled by LongestCommonSubsequence and then read by the BackTrack methods, so call it
''' first on the same arrays. Start a backtrack at i = s1.Length - 1 and j = s2.Length - 1.
''' </summary>
Public Class clsLCSalgorithm
    Public Delegate Function delEquals(Of T)(ByVal a As T, ByVal b As T) As Boolean
    Public Delegate Function delSummaryString(Of T)(ByVal v As T) As String
    Public StepCounter As Long = 0
    ''' <summary>
    ''' Scores(i, j) holds the LCS length of the first i items of s1 and the first j items of s2.
    ''' Row 0 and column 0 stay 0. Example: s1 = {a, b} and s2 = {b} give Scores(2, 1) = 1.
    ''' </summary>
    Public Scores(,) As Long

    ' longest common subsequence
    Public Function LongestCommonSubsequence(Of T)(ByVal s1() As T, ByVal s2() As T, ByVal eq As delEquals(Of T)) As Long
        ' On Nothing, Scores keeps whatever the previous call left in it.
        If s1 Is Nothing Or s2 Is Nothing Then Return 0

        ' matrix that gets filled with running max of common subsequences
        ReDim Scores(s1.Length, s2.Length)

        ' declare loop variables
        Dim o1 As T, o2 As T
        Dim i, j, k, l As Integer

        ' initialize the leftmost Column of the matrix to 0 ("column 0") and the top Row of the matrix to 0 ("row 0")
        For i = 0 To UBound(Scores, 1)
            Scores(i, 0) = 0
        Next
        For j = 0 To UBound(Scores, 2)
            Scores(0, j) = 0
        Next

        ' compare every object of the first array with every object of the second array
        For k = 0 To s1.Count - 1
            For l = 0 To s2.Count - 1
                ' Matrix indices are shifted by one from the array indices, so row 0 and column 0
                ' can act as the empty prefix.
                i = k + 1 : j = l + 1
                ' pull the record object at each Index...
                o1 = s1(k)
                o2 = s2(l)

                ' objects equal? 
                If eq(o1, o2) Then
                    ' yes: add one to the upper-left to get the count that makes it into the matrix...
                    Scores(i, j) = 1 + Scores(i - 1, j - 1)
                    ' always push along the highest score...
                Else
                    ' With no match, carry forward the better of dropping the current s1 item or
                    ' the current s2 item.
                    Scores(i, j) = Math.Max(Scores(i - 1, j), Scores(i, j - 1))
                End If
            Next
        Next

        Return Scores(s1.Length, s2.Length)  ' return a count to be evaluated by user
    End Function

    ' this function is the same as the backtrack, with the exception
    ' that it uses HTML tags to show what is in what dataset
    Public Function BackTrackHTML(Of T)(ByVal s1() As T, ByVal s2() As T, ByVal i As Integer, ByVal j As Integer, ByVal eq As delEquals(Of T), ByVal Summary As delSummaryString(Of T)) As String
        StepCounter += 1

        ' Once one array is used up, every item left in the other array is unmatched. Only one of
        ' the two loops can run.
        If i < 0 Or j < 0 Then
            Dim BuildList As String = ""
            Do While i >= 0
                BuildList = "<sub>" & Summary(s1(i)) & "</sub>" & BuildList
                i -= 1
            Loop
            Do While j >= 0
                BuildList = "<sup>" & Summary(s2(j)) & "</sup>" & BuildList
                j -= 1
            Loop
            Return BuildList
        ElseIf eq(s1(i), s2(j)) Then
            Return BackTrackHTML(s1, s2, i - 1, j - 1, eq, Summary) & "<" & "strong".ToString & ">" & Summary(s1(i)) & "</" & "strong>"
        ElseIf Scores(i + 1, j) > Scores(i, j + 1) Then
            Return BackTrackHTML(s1, s2, i, j - 1, eq, Summary) & "<" & "sup".ToString & ">" & Summary(s2(j)) & "</" & "sup>"
        Else
            Return BackTrackHTML(s1, s2, i - 1, j, eq, Summary) & "<" & "sub".ToString & ">" & Summary(s1(i)) & "</" & "sub>"
        End If

    End Function

    ' this function creates a list of key/value pairs in which the key is "=", "+" or "-"
    ' (unchanged, added or removed) and the value is the original object of the generic type.
    ' This is a much better option for displaying differences at the UI level. 
    Public Sub BackTrackList(Of T)(ByVal s1() As T, ByVal s2() As T, ByVal i As Integer, ByVal j As Integer, ByVal eq As delEquals(Of T), ByRef SummaryList As List(Of KeyValuePair(Of String, T)))
        ' StepCounter counts recursive calls and is never reset here. Recursion depth is at most
        ' s1.Length + s2.Length + 1.
        StepCounter += 1

        If i < 0 Or j < 0 Then
            Do While i >= 0
                ' The walk runs from the end backwards, so inserting at index 0 leaves the list in
                ' forward order.
                SummaryList.Insert(0, New KeyValuePair(Of String, T)("-", s1(i)))
                i -= 1
            Loop
            Do While j >= 0
                SummaryList.Insert(0, New KeyValuePair(Of String, T)("+", s2(j)))
                j -= 1
            Loop
        ElseIf eq(s1(i), s2(j)) Then
            SummaryList.Insert(0, New KeyValuePair(Of String, T)("=", s1(i)))
            BackTrackList(s1, s2, i - 1, j - 1, eq, SummaryList)
        ElseIf Scores(i + 1, j) > Scores(i, j + 1) Then
            SummaryList.Insert(0, New KeyValuePair(Of String, T)("+", s2(j)))
            BackTrackList(s1, s2, i, j - 1, eq, SummaryList)
        Else
            SummaryList.Insert(0, New KeyValuePair(Of String, T)("-", s1(i)))
            BackTrackList(s1, s2, i - 1, j, eq, SummaryList)
        End If

    End Sub

    ' this function takes the two arrays (of the same type) and tracks an inner join
    ' as a string, using the matrix Scores, and returns the longest common sequence.
    ' this is done with recursion, therefore it needs two arrays, the current position values
    ' for the start of the LCS computation, an Equals function and a Summary function
    ' that turns each match into a string which is added to the whole string
    Public Function BackTrackInnerJoin(Of T)(ByVal s1() As T, ByVal s2() As T, ByVal i As Integer, ByVal j As Integer, ByVal eq As delEquals(Of T), ByVal Summary As delSummaryString(Of T)) As String
        StepCounter += 1

        If i < 0 Or j < 0 Then Return ""  ' no match
        If eq(s1(i), s2(j)) Then Return BackTrackInnerJoin(s1, s2, i - 1, j - 1, eq, Summary) & Summary(s1(i))  ' match!
        If Scores(i + 1, j) > Scores(i, j + 1) Then Return BackTrackInnerJoin(s1, s2, i, j - 1, eq, Summary)  ' no match
        Return BackTrackInnerJoin(s1, s2, i - 1, j, eq, Summary) ' no match
    End Function

End Class
