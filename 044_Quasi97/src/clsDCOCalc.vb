Option Explicit On

''' <summary>
''' Chooses the output dividers of the digitizer's programmable oscillator: from the allowed
''' high-speed (H) and N divider values, the smallest product N*H at least as large as the
''' requested ratio of DCO frequency to output frequency.
''' </summary>
Friend Class clsDCOCalc
    Private Class DCOHelper
        Property NDiv As Integer
        Property HDiv As Integer
        Property DivSum As Integer

        Public Sub New(NDiv As Integer, HDiv As Integer)
            Me.NDiv = NDiv
            Me.HDiv = HDiv
            Me.DivSum = NDiv * HDiv
        End Sub
    End Class

    Dim DCOSList As New List(Of DCOHelper)

    Public Sub InitializeDCOCalc(ByRef HSet() As Byte, ByRef NSet() As Byte)
        For i As Integer = 0 To UBound(NSet)
            For j As Integer = UBound(HSet) To 0 Step -1
                DCOSList.Add(New DCOHelper(NSet(i), HSet(j)))
            Next
        Next
        ' Sorted by product ascending, and on equal products by HDiv descending, so the larger H
        ' is preferred: a request of 36 gives H=9, N=4 over H=6, N=6.
        DCOSList.Sort(Function(o1 As DCOHelper, o2 As DCOHelper) IIf(o1.DivSum = o2.DivSum, o2.HDiv.CompareTo(o1.HDiv), o1.DivSum.CompareTo(o2.DivSum)))
    End Sub

    Public Sub OptimizedFindDCODenum(Denom As Double, ByRef N As Integer, ByRef H As Integer)
        If DCOSList.Count = 0 Then Throw New Exception("call Initialize DCO First")
        ' Halves round away from zero, so 48.5 gives 49.
        Dim idx As Integer = CInt(Math.Round(Denom, 0, MidpointRounding.AwayFromZero))
        Dim oDCO As DCOHelper = DCOSList.Find(Function(o1 As DCOHelper) o1.DivSum >= idx)
        If oDCO IsNot Nothing Then
            N = oDCO.NDiv
            H = oDCO.HDiv
        Else
            ' Requests above the largest product return 0 for both.
            N = 0
            H = 0
        End If
    End Sub
End Class
